' Runs the login screen: the user and password boxes must both be non-empty and numeric before
' their text is passed to ConexionDatos.ObtenerDatosUsuario. A returned DataSet whose first table
' has rows opens MDIPrincipal with that DataSet and closes this form. Otherwise the connection's
' response text is shown in txtEstatus. Pressing Enter in the user box tabs forward, and pressing
' Enter in the password box submits, the same as clicking OK. Dragging the form with the left
' button moves the window through user32 calls, and the focused box is tinted light yellow.
Imports Negocio
Imports System.Math
Imports EnsambladoTag
Imports Ensamblado
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Public Class frmLogin

    ''' <summary>
    ''' System-command message and its parameter for starting a window move; moverForm sends them
    ''' together.
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const MOUSE_MOVE As Integer = &HF012

    Private Declare Sub ReleaseCapture Lib "user32.DLL" ()

    Private Declare Sub SendMessage Lib "user32.DLL" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
    ''' <summary>
    ''' Releasing the mouse capture first lets the sent system command take over the drag, so the
    ''' form follows the pointer until the button is released.
    ''' </summary>
    Private Sub moverForm()
        ReleaseCapture()
        SendMessage(Handle, WM_SYSCOMMAND, MOUSE_MOVE, 0)
    End Sub


    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        AccesarAlSistema()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checks run in this order: user empty, password empty, user numeric, password numeric.
    ''' The first failure sets the message and focuses that box, so only one error shows at a time.
    ''' </summary>
    Private Sub AccesarAlSistema()
        'Validar datos.
        Me.txtEstatus.Text = String.Empty

        If txtUsr.Text.Length <= 0 Then
            Me.txtEstatus.Text = "campo vació."
            txtUsr.Focus()
        Else
            If txtPws.Text.Length <= 0 Then
                Me.txtEstatus.Text = "campo vació."
                txtPws.Focus()
            Else
                ' IsNumeric also accepts forms such as "-1.5" or " 12", so these pass this check.
                If Not IsNumeric(txtUsr.Text) Then
                    Me.txtEstatus.Text = "Debe capturar sólo números."
                    txtUsr.Focus()
                Else
                    If Not IsNumeric(txtPws.Text) Then
                        Me.txtEstatus.Text = "Debe capturar sólo números."
                        Me.txtPws.Focus()
                    Else

                        Dim _CN As ConexionDatos = New ConexionDatos(True, 1)

                        Dim _ds As DataSet = New DataSet()

                        _ds = _CN.ObtenerDatosUsuario(Me.txtUsr.Text, Me.txtPws.Text)

                        ' Both a missing DataSet and an empty first table count as a failed login.
                        If _ds Is Nothing OrElse (_ds.Tables(0).Rows.Count <= 0) Then
                            Me.txtEstatus.Text = _CN._respuestaTexto
                        Else

                            Dim _fr As MDIPrincipal = New MDIPrincipal(_ds)
                            _fr.Show()
                            Me.Close()
                        End If
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub txtPws_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtPws.KeyPress
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            ' Enter is marked handled so the box gets no extra keystroke, and then the OK handler
            ' runs the login.
            OK_Click(sender, e)
        End If
    End Sub

    Private Sub SimularTab(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.txtEstatus.Text = String.Empty
    End Sub

    Private Sub txtUsr_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUsr.KeyPress
        SimularTab(e)
    End Sub

    Private Sub frmLogin_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            moverForm()
        End If
    End Sub

    Private Sub txtUsr_GotFocus(sender As Object, e As EventArgs) Handles txtUsr.GotFocus
        txtUsr.BackColor = Color.LightYellow
    End Sub

    Private Sub txtUsr_LostFocus(sender As Object, e As EventArgs) Handles txtUsr.LostFocus
        txtUsr.BackColor = Color.White
    End Sub

    Private Sub txtPws_GotFocus(sender As Object, e As EventArgs) Handles txtPws.GotFocus
        txtPws.BackColor = Color.LightYellow
    End Sub

    Private Sub txtPws_LostFocus(sender As Object, e As EventArgs) Handles txtPws.LostFocus
        txtPws.BackColor = Color.White
    End Sub

End Class
