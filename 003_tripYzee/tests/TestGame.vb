''' <summary>
''' Opens the program's Main form on a fresh program folder, as the start does.
''' </summary>
Public Module TestGame

    Public ReadOnly Folder As String = IO.Path.GetDirectoryName(GetType(Main).Assembly.Location)

    Public Function Open(Optional ByVal keepFiles As Boolean = False) As Main
        If Not keepFiles Then
            For Each name As String In New String() {"sav0", "opt", "hsco"}
                IO.File.Delete(IO.Path.Combine(Folder, name))
            Next
        End If
        Dim frm As New Main()
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

End Module
