' Stands in for System.Diagnostics.Process.Start(document) on machines that are not Windows
' (vm.vbproj compiles this file only there; on Windows the real class opens the document with the
' program linked to its type). Under Mono the real shell-execute of a .csv or .txt file tries to
' run the file itself and throws Win32Exception "Access denied". This one hands the document to
' "explorer", the way the User Guide picture opens its page (Form1.MouseAndTypes.vb), so the Explorer
' stand-in on PATH shows the file's text.
Namespace Global.System.Diagnostics
    Public Class Process
        Public Shared Sub Start(ByVal fileName As String)
            Microsoft.VisualBasic.Shell("explorer """ & fileName & """", AppWinStyle.NormalFocus)
        End Sub
    End Class
End Namespace
