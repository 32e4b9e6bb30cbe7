Imports Padron

''' <summary>
''' Alta de residentes y su domicilio (frmUsuario), búsqueda y edición (frmUsuarioConsulta).
''' </summary>
<Collection("Base")>
Public Class ResidentesTests

    <Fact>
    Public Sub Alta_de_residente_con_domicilio_placas_y_documentos()
        Dim principal As MDIPrincipal = IniciarSesion()
        ' IniciarSesion first disposes any main windows left by earlier tests, so AbrirMenu finds
        ' only this window's child.
        Dim forma As frmUsuario = AbrirMenu(Of frmUsuario)(principal.mnuResidentes)
        ' These counts depend on the rows the database script loads.
        Assert.Equal(3, forma.cboMunicipio.Items.Count)
        Assert.Equal(4, forma.cboTipoUsuario.Items.Count)
        Dim documento As String = Path.Combine(Path.GetTempPath(), "domicilio-" & Guid.NewGuid().ToString("N") & ".pdf")
        File.WriteAllText(documento, "comprobante")
        forma.txtNombre.Text = "LUCIA"
        forma.txtPaterno.Text = "ALTA"
        forma.txtMaterno.Text = "NUEVA"
        ' The date is typed as ddmmyyyy digits and stored as 02/03/1985, as checked below.
        forma.txtFechaNacimiento.Text = "02031985"
        ' Index 1 is stored as "F".
        forma.cboSexo.SelectedIndex = 1
        forma.NumericExterior.Value = 12
        forma.NumericInterior.Value = 3
        forma.txtColonia.Text = "CENTRO"
        forma.cboMunicipio.SelectedValue = "2"
        forma.txtComprobanteDomicilio.Text = documento
        forma.txtComprobanteINE.Text = documento
        ' Una placa repetida se avisa; corregida, la lista se agrega.
        AlAbrir(Of frmPlcas)(Sub(placas)
                                 placas.txtPlacas1.Text = "ABC123"
                                 placas.txtPlacas2.Text = "ABC123"
                                 placas.btnAgregar.PerformClick()
                                 placas.txtPlacas2.Text = "XYZ789"
                                 placas.btnAgregar.PerformClick()
                                 If Mensajes.Count > 1 Then placas.btnCancelar.PerformClick()
                             End Sub)
        Using CerrarMensajes()
            forma.btnPlcas.PerformClick()
        End Using
        ' Exactly one message, the duplicate warning, means the corrected list was accepted and
        ' joined with commas.
        Assert.Single(Mensajes)
        Assert.Equal("ABC123,XYZ789", forma.txtPlacas.Text)
        ' Sin calle no se guarda, y al completarla el alta se repite.
        forma.btnGuardar.PerformClick()
        Assert.Equal("Calle vacio", forma.txtEstatus.Text)
        forma.txtCalle.Text = "REFORMA"
        Using CerrarMensajes()
            forma.btnGuardar.PerformClick()
        End Using
        Assert.Equal({"Alta con éxito"}, Mensajes)
        Dim fila As DataRow = Consulta("select R.ResidenteID,R.FechaNacimiento,R.Sexo,R.Activo,D.Calle,D.MunicipioID,D.Placas,D.Comprobante from Residente R Inner Join Domicilio D On R.ResidenteID=D.ResidenteID where R.Nombre='LUCIA' and R.ApellidoPaterno='ALTA'").Rows(0)
        ' Comprobante keeps the original file path, not the copy's path.
        Assert.Equal({"02/03/1985", "F", "True", "REFORMA", "2", "ABC123,XYZ789", documento}, fila.ItemArray.Skip(1).Select(Function(v) v.ToString()).ToArray())
        ' Saving also copies the document under its own name into C:\Comprobante\.
        Assert.True(File.Exists(Path.Combine("C:\Comprobante\", Path.GetFileName(documento))))
        ' A successful save clears the form, so the next resident starts empty.
        Assert.Equal("", forma.txtNombre.Text)

        ' El siguiente residente, en la misma apertura, lleva solo sus placas, y ningún documento.
        forma.txtNombre.Text = "PEDRO"
        forma.txtPaterno.Text = "ALTA"
        forma.txtMaterno.Text = "SEGUNDO"
        forma.txtFechaNacimiento.Text = "04051990"
        forma.txtCalle.Text = "HIDALGO"
        forma.txtColonia.Text = "SUR"
        ' Only one plate is added, so the callback never needs to cancel.
        AlAbrir(Of frmPlcas)(Sub(placas)
                                 placas.txtPlacas1.Text = "MNO456"
                                 placas.btnAgregar.PerformClick()
                             End Sub)
        forma.btnPlcas.PerformClick()
        Using CerrarMensajes()
            forma.btnGuardar.PerformClick()
        End Using
        Assert.Equal({"Alta con éxito"}, Mensajes)
        ' Only MNO456 is stored, so the earlier resident's plates do not carry over within the
        ' same form.
        Assert.Equal("MNO456", Consulta("select D.Placas from Residente R Inner Join Domicilio D On R.ResidenteID=D.ResidenteID where R.Nombre='PEDRO' and R.ApellidoPaterno='ALTA'").Rows(0)(0))

        ' El mismo nombre otra vez es un duplicado.
        forma.txtNombre.Text = "LUCIA"
        ' The same name and both surnames as an existing resident are refused as a duplicate.
        forma.txtPaterno.Text = "ALTA"
        forma.txtMaterno.Text = "NUEVA"
        forma.btnGuardar.PerformClick()
        Assert.Equal("El residente ya éxiste en la base de datos.", forma.txtEstatus.Text)
        forma.txtMaterno.Text = ""
        ' With a surname now empty, the reported error becomes empty fields.
        forma.btnGuardar.PerformClick()
        Assert.Equal("Campos vaciós.", forma.txtEstatus.Text)
        principal.Close()
    End Sub

    <Fact>
    Public Sub Busca_y_edita_un_residente_y_al_darlo_de_baja_vence_su_tag()
        Dim documento As String = Path.Combine(Path.GetTempPath(), "ine-" & Guid.NewGuid().ToString("N") & ".pdf")
        File.WriteAllText(documento, "ine")
        Ejecutar("Insert Into Residente(Nombre,ApellidoPaterno,ApellidoMaterno,FechaNacimiento,Sexo,UsuarioTipoID,Activo) Values('MARTA','EDICION','BUSCADA','05/06/1970','F',3,1)")
        Dim id As Integer = Consulta("select Max(ResidenteID) as ID from Residente").Rows(0)(0)
        Ejecutar("Insert into Domicilio (ResidenteID,Calle,Exterior,Interior,Colonia,EstadoID,MunicipioID,Telefono,Email,Placas,Comprobante,Identificacion,Activo) Values (" & id & ",'JUAREZ',5,1,'NORTE',15,1,'555','m@b.mx','QWE111','" & documento & "','" & documento & "',1)")
        ' The expiry date is in the future so that logging in does not deactivate this resident
        ' before the edit.
        Ejecutar("Insert Into AsiganacionPadron(UsuarioID,TagID,TipoTagID,Activo,Vigencia,Usr) values (" & id & ",900002,98,1,'2099-01-01',1)")
        Dim principal As MDIPrincipal = IniciarSesion()
        Dim forma As frmUsuario = AbrirMenu(Of frmUsuario)(principal.mnuResidentes)
        Dim filas As Integer = -1
        ' The search text is the name and surname written together. The callback records how many
        ' rows matched and clicks the btn column of the first row, which loads that resident into
        ' frmUsuario.
        AlAbrir(Of frmUsuarioConsulta)(Sub(consulta)
                                           consulta.txtUsuarioID.Text = "MARTAEDICION"
                                           filas = consulta.dgUsuario.Rows.Count
                                           Clic(consulta.dgUsuario, consulta.dgUsuario.Columns("btn").Index, 0)
                                       End Sub)
        forma.btnBuscar.PerformClick()
        Assert.Equal(1, filas)
        Assert.Equal("MARTA", forma.txtNombre.Text)
        Assert.Equal("JUAREZ", forma.txtCalle.Text)
        Assert.Equal("QWE111", forma.txtPlacas.Text)
        forma.txtCalle.Text = "MADERO"
        ' Index 1 makes the resident inactive, as the Activo check below confirms.
        forma.cboResidenteActivo.SelectedIndex = 1
        Using CerrarMensajes()
            forma.btnGuardar.PerformClick()
        End Using
        ' An empty status means the edit passed validation.
        Assert.Equal("", forma.txtEstatus.Text)
        Dim fila As DataRow = Consulta("select R.Activo,D.Calle,A.Vigencia from Residente R Inner Join Domicilio D On R.ResidenteID=D.ResidenteID Inner Join AsiganacionPadron A On A.UsuarioID=R.ResidenteID where R.ResidenteID=" & id).Rows(0)
        Assert.False(CBool(fila("Activo")))
        Assert.Equal("MADERO", fila("Calle"))
        ' Deactivating a resident moves the tag's Vigencia back to 2000-01-01, so the tag reads as
        ' expired.
        Assert.Equal(New Date(2000, 1, 1), CDate(fila("Vigencia")))
        ' The edit updates the existing address row instead of adding a second one.
        Assert.Equal(1, Consulta("select * from Domicilio where ResidenteID=" & id).Rows.Count)
        principal.Close()
    End Sub
End Class
