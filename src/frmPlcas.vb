''' <summary>
''' Collects up to three vehicle plates, each paired with an observation, into the public placas
''' dictionary keyed by plate text, for the opening code to read after the form closes. Agregar
''' rebuilds the dictionary from the boxes and closes the form, while Cancelar sets it to Nothing
''' first, so a caller can tell a cancel from an accept. Pressing Enter in any of the six text boxes
''' moves focus onward as Tab would.
''' </summary>
Public Class frmPlcas

#Region "Variables globales"
    Public placas As New Dictionary(Of String, String)
#End Region

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        placas = Nothing
        Me.Close()
    End Sub

    Private Sub btnAgregar_Click(sender As Object, e As EventArgs) Handles btnAgregar.Click
        Try

            ' Only the three plate boxes are checked here; a plate entered with a blank
            ' observation is still stored, with an empty string as its value.
            If String.IsNullOrEmpty(txtPlacas1.Text) And String.IsNullOrEmpty(txtPlacas2.Text) And String.IsNullOrEmpty(txtPlacas3.Text) Then

                MessageBox.Show("Favor de capturar la placa del vehículo.", "Atencion", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If

            ' Each press builds the list again from the boxes.
            placas.Clear()
            If Not String.IsNullOrEmpty(txtPlacas1.Text) Then
                ' Plate boxes force upper case, so a plate typed twice fails Add; the message
                ' shows and the form stays open for the plate to be corrected.
                placas.Add(txtPlacas1.Text, txtObservacion1.Text)

            End If

            If Not String.IsNullOrEmpty(txtPlacas2.Text) Then
                placas.Add(txtPlacas2.Text, txtObservacion2.Text)

            End If

            If Not String.IsNullOrEmpty(txtPlacas3.Text) Then
                placas.Add(txtPlacas3.Text, txtObservacion3.Text)

            End If

            Me.Close()

        Catch ex As Exception
            ' Reached when Add rejects a repeated plate, which skips Close; placas keeps the
            ' plates added before the failing one until the next press clears it.
            MessageBox.Show(ex.Message)
        End Try


    End Sub

#Region "Eventos"
    Private Sub SimularTab(ByVal e As KeyPressEventArgs)
        ' ChrW(13) is the Enter key. Marking it handled stops the character reaching the box, and
        ' SendKeys then moves focus to the next control in tab order.
        If (e.KeyChar = ChrW(13)) Then
            e.Handled = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub txtPlacas1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPlacas1.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtObservacion1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtObservacion1.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtPlacas2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPlacas2.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtObservacion2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtObservacion2.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtPlacas3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPlacas3.KeyPress
        SimularTab(e)
    End Sub

    Private Sub txtObservacion3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtObservacion3.KeyPress
        SimularTab(e)
    End Sub
#End Region

End Class
