''' <summary>
''' Permit only certain tasks from communicating with QUAVOVEX+
''' </summary>
Public Interface QUAVOVEXPlusCall
    ''' <summary>
    ''' Id is a function, not a property, so implementers may compute it on each call.
    ''' </summary>
    Function Id() As String
End Interface
