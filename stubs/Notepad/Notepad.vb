' Stand-in for Windows' Notepad.exe, which frmEstadistica opens on the exported log and which is
' not to be had here: it prints each file named on its command line to standard output.
Module Notepad
    Sub Main(ByVal argumentos As String())
        For Each archivo As String In argumentos
            Console.Write(IO.File.ReadAllText(archivo))
        Next
    End Sub
End Module
