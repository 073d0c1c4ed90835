''' <summary>
''' Settings read from XML at load: flags, gravity type, count, bounce factors.
''' </summary>
Public Class Setting
    Public Charas_OK(3) As Integer
    Public G_Type As String
    Public member_counter As Integer
    Public reflect(3) As Single
End Class
