''' <summary>
''' Holds HTTP credentials that SetIP reads when probing a device and clears on close.
''' </summary>
Module Globals
    Public _httpUserName As String
    Public _httpPassword As String
End Module
