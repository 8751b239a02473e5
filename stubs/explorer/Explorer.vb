''' <summary>
''' Stands in for Windows Explorer (explorer.exe) on machines that are not Windows. The program's
''' User Guide picture runs "explorer &lt;folder&gt;aobj_user_guide.htm" through VB.Shell, and
''' Explorer opens the page in the browser. This stand-in opens the document it is handed by
''' printing the page's text, with the tags stripped, to standard output.
''' </summary>
Module Explorer
    Function Main(ByVal args() As String) As Integer
        ' The document comes as one quoted argument; parts of an unquoted path are joined back.
        Dim document As String = String.Join(" ", args)
        If Not IO.File.Exists(document) Then
            Console.Error.WriteLine("explorer: cannot find " & document)
            Return 1
        End If
        Dim page As String = IO.File.ReadAllText(document)
        page = Text.RegularExpressions.Regex.Replace(page, "<[^>]*>", "")
        page = Net.WebUtility.HtmlDecode(page)
        For Each line As String In page.Split(ControlChars.Lf)
            If line.Trim() <> "" Then Console.WriteLine(line.Trim())
        Next
        Return 0
    End Function
End Module
