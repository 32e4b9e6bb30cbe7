Imports Padron

''' <summary>
''' Entrada al sistema (frmLogin) y ventana principal (MDIPrincipal).
''' </summary>
<Collection("Base")>
Public Class PrincipalTests

    <Fact>
    Public Sub Login_revisa_los_campos_y_abre_la_ventana_principal()
        Dim login As New frmLogin
        login.Show()
        ' Validation order is empty fields, then non-numeric input, then wrong credentials, and
        ' each case writes its exact text to txtEstatus.
        login.OK.PerformClick()
        Assert.Equal("campo vació.", login.txtEstatus.Text)
        login.txtUsr.Text = "1001"
        login.txtPws.Text = "24a8"
        login.OK.PerformClick()
        Assert.Equal("Debe capturar sólo números.", login.txtEstatus.Text)
        login.txtPws.Text = "1111"
        login.OK.PerformClick()
        Assert.Equal("Usuario o contraseña incorrectos.", login.txtEstatus.Text)
        ' IniciarSesion reuses this open login form, enters the valid credentials and returns the
        ' main window.
        Dim principal As MDIPrincipal = IniciarSesion(login)
        Assert.Contains("ADMINISTRADOR DEL PADRON", principal.Text)
        ' User type 1 gets all four menus.
        Assert.True({principal.mnuActivacion, principal.mnuPersonalizacion, principal.mnuResidentes, principal.mnuAsignacion}.All(Function(m) m.Available))
        principal.Close()
    End Sub

    <Fact>
    Public Sub Principal_muestra_los_menus_del_rol()
        Dim usuario As New DataTable
        For Each columna As String In {"UsuarioID", "UsuarioTipoID", "Nombre", "ApellidoPaterno", "ApellidoMaterno"}
            usuario.Columns.Add(columna)
        Next
        ' Each case gives UsuarioTipoID followed by the expected Available state of Activacion,
        ' Personalizacion, Residentes and Asignacion: type 3 gets the last two, type 8 only
        ' Personalizacion, type 5 none.
        For Each caso In {({3, False, False, True, True}), ({8, False, True, False, False}), ({5, False, False, False, False})}
            usuario.Rows.Clear()
            usuario.Rows.Add(7, caso(0), "ANA", "RUIZ", "SOTO")
            Dim datos As New DataSet
            ' A DataTable can belong to only one DataSet, so each new window gets a copy of the
            ' shared table.
            datos.Tables.Add(usuario.Copy())
            Dim principal As New MDIPrincipal(datos)
            ' The window is never shown, so Available reflects only the role set by the
            ' constructor.
            Assert.Equal({CBool(caso(1)), CBool(caso(2)), CBool(caso(3)), CBool(caso(4))},
                         {principal.mnuActivacion.Available, principal.mnuPersonalizacion.Available, principal.mnuResidentes.Available, principal.mnuAsignacion.Available})
            principal.Dispose()
        Next

        ' Sin renglón de usuario (la ventana abierta sólo con el nombre) los menús avisan y no abren nada.
        Dim sinUsuario As New MDIPrincipal("1001")
        ' The String constructor opens the window with no user row.
        sinUsuario.Show()
        Using CerrarMensajes()
            sinUsuario.mnuActivacion.PerformClick()
            sinUsuario.mnuResidentes.PerformClick()
        End Using
        ' Each of the two clicks shows exactly one message, and neither opens a child window.
        Assert.Equal(2, Mensajes.Count)
        Assert.Empty(sinUsuario.MdiChildren)
        sinUsuario.Dispose()
    End Sub

    <Fact>
    Public Sub Principal_da_de_baja_vencidos_y_maneja_ventanas_y_barras()
        ' The resident's assignment expired in 2001, so logging in must deactivate the resident.
        Ejecutar("Insert Into Residente(Nombre,ApellidoPaterno,ApellidoMaterno,FechaNacimiento,Sexo,UsuarioTipoID,Activo) Values('VENCIDO','PRUEBA','BAJA','01/01/1990','M',3,1)")
        Dim id As Integer = Consulta("select Max(ResidenteID) as ID from Residente").Rows(0)(0)
        Ejecutar("Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (" & id & ",900001,98,1,'2001-01-01',1)")
        Dim principal As MDIPrincipal = IniciarSesion()
        Assert.False(CBool(Consulta("select Activo from Residente where ResidenteID=" & id).Rows(0)(0)))

        principal.mnuResidentes.PerformClick()
        ' Residentes opens exactly one MDI child, which Cascade and Tile keep and CloseAll
        ' removes.
        Assert.Single(principal.MdiChildren)
        principal.CascadeToolStripMenuItem.PerformClick()
        principal.TileVerticalToolStripMenuItem.PerformClick()
        principal.CloseAllToolStripMenuItem.PerformClick()
        Assert.Empty(principal.MdiChildren)
        ' Both bars start visible, so a single click on each menu item hides it.
        principal.ToolBarToolStripMenuItem.PerformClick()
        Assert.False(principal.ToolStrip.Visible)
        principal.StatusBarToolStripMenuItem.PerformClick()
        Assert.False(principal.StatusStrip.Visible)
        ' Salir disposes the main window instead of only hiding it.
        principal.mnuSalir.PerformClick()
        Assert.True(principal.IsDisposed)
    End Sub
End Class
