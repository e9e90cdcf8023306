Option Explicit On

Imports System.ServiceModel
Imports System.Text
Imports QUAVOVEXLogging

''' <summary>
''' Holds only shared members and cannot be instantiated.
''' </summary>
Public MustInherit Class ServiceLevelUtil
    ''' <summary>
    ''' Single-bit flags that combine with Or into one licence value. The values equal those of
    ''' ContentTrans.nTechContent, so the two convert by plain casting.
    ''' </summary>
    Public Enum ServiceLevel
        ArchitectureBasic = 1
        ArchitectureFull = 2
        Services = 4
        Structural = 8
        Landscape = 16
    End Enum

    ''' <summary>
    ''' True if the User Licence includes the requested content.
    ''' </summary>
    ''' <param name="intUserServiceLevel">The User Licence Service Level</param>
    ''' <param name="intDataServiceLevel">The content Service Level required</param>
    Public Shared Function HasServiceLevel(intUserServiceLevel As Integer, intDataServiceLevel As Integer, Optional bAllowNoDataServiceLevelSet As Boolean = True) As Boolean
        ' A data level of 0 means the content needs no library, so it passes. If the caller sets
        ' bAllowNoDataServiceLevelSet to False, a data level of 0 always fails.
        If bAllowNoDataServiceLevelSet AndAlso intDataServiceLevel = 0 Then Return True
        ' Passes if any bit is shared. User 5 (Basic + Services) against data 4 gives 4, which is
        ' True; against data 2 it gives 0, which is False.
        Return (intUserServiceLevel And intDataServiceLevel) <> 0
    End Function

    ''' <summary>
    ''' Builds a string to describe the licence service level
    ''' </summary>
    ''' <param name="intUserServiceLevel">The User Licence Service Level</param>
    ''' <param name="intTotalSeats">The number seats included in this User Licence for the service level.</param>
    Public Shared Function GetServiceLevelString(intUserServiceLevel As Integer, intTotalSeats As Integer) As String
        ' Basically, what exactly is the user's service level based on this number?
        Dim sb = New StringBuilder
        ' Option Strict is off in this file, so each masked Integer converts to Boolean and any
        ' nonzero value counts as True. The labels are listed in bit order and match the *_TEXT
        ' constants below.
        If (intUserServiceLevel And ServiceLevel.ArchitectureBasic) Then
            sb.Append("Architecture Basic")
        End If
        If (intUserServiceLevel And ServiceLevel.ArchitectureFull) Then
            If sb.Length > 0 Then
                sb.AppendFormat(", {0}", "Architecture")
            Else
                sb.Append("Architecture")
            End If
        End If
        If (intUserServiceLevel And ServiceLevel.Services) Then
            If sb.Length > 0 Then
                sb.AppendFormat(", {0}", "Services")
            Else
                sb.Append("Services")
            End If
        End If
        If (intUserServiceLevel And ServiceLevel.Structural) Then
            If sb.Length > 0 Then
                sb.AppendFormat(", {0}", "Structure")
            Else
                sb.Append("Structure")
            End If
        End If
        If (intUserServiceLevel And ServiceLevel.Landscape) Then
            If sb.Length > 0 Then
                sb.AppendFormat(", {0}", "Landscape")
            Else
                sb.Append("Landscape")
            End If
        End If
        ' "seat" for exactly 1; "seats" for 0, for negatives and for anything above 1.
        Dim strS = "s"
        If intTotalSeats = 1 Then strS = ""
        sb.AppendFormat(" ({0} total seat{1})", intTotalSeats, strS)
        Dim strRet = sb.ToString
        ' With no bits set, the text is only the seat suffix, which begins with a space, so
        ' capitalising the first character leaves it unchanged.
        If String.IsNullOrEmpty(strRet) Then Return strRet
        strRet = strRet.ToLower
        strRet = Char.ToUpper(strRet(0)) + strRet.Substring(1) ' First character uppercase
        ' Level 7 with 3 seats builds "Architecture Basic, Architecture, Services (3 total seats)"
        ' and returns "Architecture basic, architecture and services (3 total seats)". The space
        ' after the replaced comma stays, so ", x" becomes " and x".
        Dim lastComma = strRet.LastIndexOf(",".ToCharArray)
        If lastComma <> -1 Then
            ' Replace last comma with " and"
            strRet = strRet.Substring(0, lastComma) + " and" + strRet.Substring(lastComma + 1)
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Extracts the library names from the nTechContent enumerated list and counts them
    ''' </summary>
    Public Shared Function GetLicenceLibrary(nTechContent As ContentTrans.nTechContent, ByRef intLibraryCount As Integer) As String
        Dim strSpacer As String = ", "
        Dim sb = New StringBuilder
        ' Basically, what exactly is the user's service level based on this number?
        intLibraryCount = 0 'Burn count
        ' Same checks and order as GetServiceLevelString but with no seat suffix, so no bits give
        ' an empty string and a count of 0.
        If (nTechContent And ContentTrans.nTechContent.ArchBasic) Then
            sb.Append("Architecture Basic")
            intLibraryCount = intLibraryCount + 1    'Burn count
        End If
        If (nTechContent And ContentTrans.nTechContent.ArchFull) Then
            intLibraryCount = intLibraryCount + 1    'Burn count
            If sb.Length > 0 Then
                sb.AppendFormat("{0}{1}", strSpacer, "Architecture")
            Else
                sb.Append("Architecture")
            End If
        End If
        If (nTechContent And ContentTrans.nTechContent.Engineering) Then
            intLibraryCount = intLibraryCount + 1    'Burn count
            If sb.Length > 0 Then
                sb.AppendFormat("{0}{1}", strSpacer, "Services")
            Else
                sb.Append("Services")
            End If
        End If
        If (nTechContent And ContentTrans.nTechContent.Structure) Then
            intLibraryCount = intLibraryCount + 1    'Burn count
            If sb.Length > 0 Then
                sb.AppendFormat("{0}{1}", strSpacer, "Structure")
            Else
                sb.Append("Structure")
            End If
        End If
        If (nTechContent And ContentTrans.nTechContent.Landscape) Then
            intLibraryCount = intLibraryCount + 1    'Burn count
            If sb.Length > 0 Then
                sb.AppendFormat("{0}{1}", strSpacer, "Landscape")
            Else
                sb.Append("Landscape")
            End If
        End If
        Dim strRet = sb.ToString
        If String.IsNullOrEmpty(strRet) Then Return strRet
        strRet = strRet.ToLower
        strRet = Char.ToUpper(strRet(0)) + strRet.Substring(1) ' First character uppercase
        ' ArchFull Or Landscape returns "Architecture and landscape" with a count of 2.
        Dim lastComma = strRet.LastIndexOf(",".ToCharArray)
        If lastComma <> -1 Then
            ' Replace last comma with " and"
            strRet = strRet.Substring(0, lastComma) + " and" + strRet.Substring(lastComma + 1)
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Builds a comma separated list of the licensed libraries for the new feed
    ''' </summary>
    Public Shared Function GetLicenceLibraryForNewFeed(nTechContent As ContentTrans.nTechContent) As String
        ' Basically, what exactly is the user's service level based on this number?
        Dim strVals = ""
        ' Names keep their case and have no space after the commas. Engineering Or Structure gives
        ' "Services,Structure", and no bits give an empty string.
        If (nTechContent And ContentTrans.nTechContent.ArchBasic) Then
            strVals = String.Concat(strVals, ",", "Architecture Basic")
        End If
        If (nTechContent And ContentTrans.nTechContent.ArchFull) Then
            strVals = String.Concat(strVals, ",", "Architecture")
        End If
        If (nTechContent And ContentTrans.nTechContent.Engineering) Then
            strVals = String.Concat(strVals, ",", "Services")
        End If
        If (nTechContent And ContentTrans.nTechContent.Structure) Then
            strVals = String.Concat(strVals, ",", "Structure")
        End If
        If (nTechContent And ContentTrans.nTechContent.Landscape) Then
            strVals = String.Concat(strVals, ",", "Landscape")
        End If
        ' Removes the comma added before the first name; none of the names contain a comma.
        Return strVals.Trim(",".ToCharArray)
    End Function

    ''' <summary>
    ''' This accounts for the issue where we could have the same Library twice - so LUT could
    ''' cause a mis-count
    ''' </summary>
    ''' <returns>nTechContent</returns>
    Public Shared Function ReturnTechnicalContentValueForLibraries(colSelectedLibraires As List(Of QUAVOVEXSpecLicensingWebService.LibraryInfo)) As Integer
        ' Or-ing instead of adding means a library listed twice counts once, so two Services
        ' entries give 4, not 8. An empty list gives 0.
        Dim intLibCode As Integer = 0
        For Each objLib In colSelectedLibraires
            intLibCode = (ConvertWSLibraryCodeToLocal(objLib.Name) Or intLibCode)
        Next
        Return intLibCode
    End Function

    ''' <summary>
    ''' Maps the web service LibraryType number (0 to 4) to its single-bit flag, 2 raised to the
    ''' code, so 3 becomes 8. Keep this in step with LibraryType and with
    ''' ConvertLocalLibraryCodeToWS.
    ''' </summary>
    Public Shared Function ConvertWSLibraryCodeToLocal(intWSCode As Integer) As Integer
        Select Case intWSCode
            Case 0  '  CreateArchitectureSimple
                Return ServiceLevel.ArchitectureBasic
            Case 1  '   CreateArchitectureFull
                Return ServiceLevel.ArchitectureFull
            Case 2  '   CreateServices
                Return ServiceLevel.Services
            Case 3  '   CreateStructure
                Return ServiceLevel.Structural
            Case 4  '   CreateLandscape
                Return ServiceLevel.Landscape
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Inverse of ConvertWSLibraryCodeToLocal. It accepts only one flag at a time, so a combined
    ''' value such as 3 returns -1.
    ''' </summary>
    Public Shared Function ConvertLocalLibraryCodeToWS(intLocalCode As Integer) As Integer
        Select Case intLocalCode
            Case ServiceLevel.ArchitectureBasic
                Return 0   '  CreateArchitectureSimple
            Case ServiceLevel.ArchitectureFull
                Return 1   '   CreateArchitectureFull
            Case ServiceLevel.Services
                Return 2  '   CreateServices
            Case ServiceLevel.Structural   '   CreateStructure
                Return 3
            Case ServiceLevel.Landscape
                Return 4   '   CreateLandscape
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Display labels; the string builders above use the same text as literals, so change both
    ''' together.
    ''' </summary>
    Public Const ARCHITECTURE_BASIC_TEXT As String = "Architecture Basic"
    Public Const ARCHITECTURE_FULL_TEXT As String = "Architecture"
    Public Const SERVICES_TEXT As String = "Services"
    Public Const STRUCTURAL_TEXT As String = "Structure"
    Public Const LANDSCAPE_TEXT As String = "Landscape"
End Class

Public Module ContentTrans
    ''' <summary>
    ''' Enum Flags for Bit wise operations
    ''' </summary>
    <FlagsAttribute()>
    Public Enum nTechContent As Integer
        ''' <summary>
        ''' Same bit values as ServiceLevelUtil.ServiceLevel. Engineering is the library shown as
        ''' "Services" in ServiceLevelUtil.
        ''' </summary>
        ArchBasic = 1
        ArchFull = 2
        Engineering = 4
        [Structure] = 8
        Landscape = 16
    End Enum

    Public Function GetFriendlyName(nLicensedContent As nTechContent) As String
        Dim strFriendlyNames As New List(Of String)
        ' These labels differ from ServiceLevelUtil's, using "Architecture Full" and "Engineering"
        ' instead of "Architecture" and "Services".
        Dim dic = New System.Collections.Generic.Dictionary(Of Integer, String) From {
            {1, "Architecture Basic"},
            {2, "Architecture Full"},
            {4, "Engineering"},
            {8, "Structure"},
            {16, "Landscape"}
        }

        ' Nothing for an enum is 0, so a value with no bits set gives "None".
        If nLicensedContent = Nothing Then Return "None"

        ' Cannot reduce down with a Lambda OR Linq, as shares the same Bit values
        If nLicensedContent And nTechContent.ArchBasic Then strFriendlyNames.Add(dic(1))
        If nLicensedContent And nTechContent.ArchFull Then strFriendlyNames.Add(dic(2))
        If nLicensedContent And nTechContent.Engineering Then strFriendlyNames.Add(dic(4))
        If nLicensedContent And nTechContent.Structure Then strFriendlyNames.Add(dic(8))
        If nLicensedContent And nTechContent.Landscape Then strFriendlyNames.Add(dic(16))

        ' Bits 1 and 4 give "Architecture Basic + Engineering". A value with only bits outside the
        ' five flags gives an empty string rather than "None".
        Return String.Join(" + ", strFriendlyNames)

    End Function

End Module
