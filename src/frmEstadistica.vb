' Shows the table passed to the constructor in a grid with its row count, and on a link click
' writes the grid's rows to a new tab-separated text file under a fixed folder, then opens that
' file in Notepad.
Imports System.IO

Public Class frmEstadistica
    Private _tabla As DataTable
    Public Sub New(dataset As DataTable)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        _tabla = dataset

    End Sub

    Private Sub frmEstadistica_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dtgLista.DataSource = _tabla
        dtgLista.Refresh()
        lblEstadistica.Text = "Total Tags Procesados " & _tabla.Rows.Count
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If (Directory.Exists("C:\LogPadronNFC\") = False) Then
            Directory.CreateDirectory("C:\LogPadronNFC\")
        End If

        ' The name joins year, month, day, hour, minute and second, each left-padded with zeros to
        ' two digits (month 3 becomes "03"), so the names sort by time.
        Dim nombrearchivo = "C:\LogPadronNFC\" & Year(Now).ToString.PadLeft(2, "0"c) & Month(Now).ToString.PadLeft(2, "0"c) & Now.Day.ToString.PadLeft(2, "0"c) &
                        Hour(Now).ToString.PadLeft(2, "0"c) & Minute(Now).ToString.PadLeft(2, "0"c) & Second(Now).ToString.PadLeft(2, "0"c) & ".txt"
        Dim archivo As New StreamWriter(nombrearchivo)
        Dim cantRow As Integer = dtgLista.Rows.Count
        Dim count As Integer = 0
        archivo.WriteLine("ID" & vbTab & "TagID    " & vbTab & "Tipo" & vbTab & "Fecha")
        ' Visits indices 0 through cantRow - 1; with zero rows only the header line is written.
        Do While Not count > (cantRow - 1)
            archivo.WriteLine(dtgLista.Rows(count).Cells(0).Value.ToString & vbTab & dtgLista.Rows(count).Cells(1).Value.ToString & vbTab & dtgLista.Rows(count).Cells(2).Value.ToString & vbTab & dtgLista.Rows(count).Cells(3).Value.ToString)
            count += 1
        Loop
        ' The writer is closed before Notepad opens the file, so Notepad sees all the rows.
        archivo.Close()
        Process.Start("Notepad.exe", nombrearchivo)

    End Sub
End Class
