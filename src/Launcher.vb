''' <summary>
''' Reads the first command-line switch: "/c", or an argument that trims to nothing, opens the
''' meiro.frmcnfg settings dialog. "/s" shows MazeForm modally unless another process with this name
''' is running. With no arguments nothing happens.
''' </summary>
Public Class Launcher
    <STAThread()> _
    Shared Sub Main(ByVal args() As String)
        If args.Length > 0 Then
            ' Only the first two characters count, so "/S 1234" becomes "/s".
            Dim argbt As String = Left(args(0).ToLower.Trim, 2)
            If argbt = "" Then argbt = "/c"
            If argbt = "/c" Then
                Dim frmcnfg As New meiro.frmcnfg()
                frmcnfg.ShowDialog()
            ElseIf argbt = "/s" Then
                If PrevInstance() = False Then
                    Dim scr As New MazeForm()
                    scr.ShowDialog()
                End If
            End If
        End If

    End Sub
#Region "二重起動防止"
    Public Shared Function PrevInstance() As Boolean
        With System.Diagnostics.Process.GetCurrentProcess
            ' UBound is count minus one, so above zero means this process plus at least one other.
            If UBound(System.Diagnostics.Process.GetProcessesByName _
                              (.ProcessName)) > 0 Then
                Return True
            End If
            Return False
        End With
    End Function
#End Region

End Class
