' Stand-in for Windows' Notepad.exe, which frmEstadistica opens on the exported log and which is
' not to be had here: it prints each file named on its command line to standard output.
Module Notepad
    Sub Main(ByVal argumentos As String())
        For Each archivo As String In argumentos
            ' Mono drops the backslashes of an unquoted argument, so C:\LogPadronNFC\<stamp>.txt, a
            ' file of the current folder here, arrives without them.
            If Not IO.File.Exists(archivo) Then
                archivo = IO.Directory.GetFiles(".").First(Function(f) IO.Path.GetFileName(f).Replace("\", "") = archivo)
            End If
            Console.Write(IO.File.ReadAllText(archivo))
        Next
    End Sub
End Module
