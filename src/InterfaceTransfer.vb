''' <summary>
''' Contract for translating text q from one language code to another.
''' </summary>
Public Interface InterfaceTransfer
    Function trans(ByVal q As String, ByVal from_code As String, ByVal to_code As String) As String
End Interface
