''' <summary>
''' Holds back the save reminder while any caller has it blocked, counting nested BlockSaveReminder
''' and UnBlockSaveReminder calls so it stays blocked until the count falls back to zero. A
''' ShouldMessageShow asked during a block returns False and remembers the refusal, and the unblock
''' that ends the block asks the stored IRequestForSaveReminder to retry after one second. Reset
''' clears that remembered refusal and supplies the request object.
''' </summary>
Public Class CheckForBlocksBeforeSaveReminder
    Implements ICheckBeforeShowingSaveReminder

    Private _blockCount As Integer = 0
    Private _requestForSaveReminder As IRequestForSaveReminder
    Private _willShowSaveReminderOnUnBlock As Boolean

    Public Function ShouldMessageShow() As Boolean Implements ICheckBeforeShowingSaveReminder.ShouldMessageShow
        If IsBlocked Then
            _willShowSaveReminderOnUnBlock = True
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub Reset(requestForSaveReminder As IRequestForSaveReminder) Implements ICheckBeforeShowingSaveReminder.Reset
        _willShowSaveReminderOnUnBlock = False
        _requestForSaveReminder = requestForSaveReminder
    End Sub

    Public Sub BlockSaveReminder()
        _blockCount += 1
    End Sub

    Public Sub UnBlockSaveReminder()
        _blockCount -= 1
        If IsBlocked = False AndAlso _willShowSaveReminderOnUnBlock Then
            RequestToShowSaveReminder()
        End If
    End Sub

    Private ReadOnly Property IsBlocked As Boolean
        Get
            Return _blockCount > 0
        End Get
    End Property

    Private Sub RequestToShowSaveReminder()
        _willShowSaveReminderOnUnBlock = False
        _requestForSaveReminder.RequestAfter(TimerInterval.InSeconds(1))
    End Sub
End Class
