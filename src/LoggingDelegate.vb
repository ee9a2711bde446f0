''' <summary>
''' Receives each line of text that BackPackRequest logs.
''' </summary>
Public Delegate Sub LoggingDelegate(ByVal info As String)
