''' <summary>
''' Integer options Default, All and Computer, numbered 0 to 2.
''' </summary>
Public Enum eSuClientDownLoad As Integer
    [Default] = 0
    All = 1
    Computer = 2
End Enum
