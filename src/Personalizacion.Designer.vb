<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Personalizacion
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpConfig = New System.Windows.Forms.GroupBox()
        Me.cb_btl = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.cb_ckh = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboLector = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grpFolioInicial = New System.Windows.Forms.GroupBox()
        Me.NumericFolioInicial = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDestino = New System.Windows.Forms.ComboBox()
        Me.chekFolioAutomatico = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboTipoTag = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtFolio = New System.Windows.Forms.TextBox()
        Me.txtNumeroSerie = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLectura = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtgLista = New System.Windows.Forms.DataGridView()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.lb_info = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.EscuchaTags = New System.Windows.Forms.Timer(Me.components)
        Me.grpConfig.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpFolioInicial.SuspendLayout()
        CType(Me.NumericFolioInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpConfig
        '
        Me.grpConfig.Controls.Add(Me.cb_btl)
        Me.grpConfig.Controls.Add(Me.Label2)
        Me.grpConfig.Controls.Add(Me.Label1)
        Me.grpConfig.Controls.Add(Me.Command2)
        Me.grpConfig.Controls.Add(Me.Command1)
        Me.grpConfig.Controls.Add(Me.cb_ckh)
        Me.grpConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpConfig.Location = New System.Drawing.Point(394, 13)
        Me.grpConfig.Margin = New System.Windows.Forms.Padding(4)
        Me.grpConfig.Name = "grpConfig"
        Me.grpConfig.Padding = New System.Windows.Forms.Padding(4)
        Me.grpConfig.Size = New System.Drawing.Size(575, 123)
        Me.grpConfig.TabIndex = 88
        Me.grpConfig.TabStop = False
        Me.grpConfig.Text = "Comunicación"
        '
        'cb_btl
        '
        Me.cb_btl.BackColor = System.Drawing.SystemColors.Window
        Me.cb_btl.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_btl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_btl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_btl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_btl.Items.AddRange(New Object() {"9600", "19200", "57600", "115200"})
        Me.cb_btl.Location = New System.Drawing.Point(307, 38)
        Me.cb_btl.Margin = New System.Windows.Forms.Padding(4)
        Me.cb_btl.Name = "cb_btl"
        Me.cb_btl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_btl.Size = New System.Drawing.Size(112, 33)
        Me.cb_btl.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(208, 39)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(92, 26)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Velocidad:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 39)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(63, 26)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Puerto:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Location = New System.Drawing.Point(461, 69)
        Me.Command2.Margin = New System.Windows.Forms.Padding(4)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(101, 46)
        Me.Command2.TabIndex = 9
        Me.Command2.Text = "Cerrar"
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.Color.Green
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Command1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(461, 17)
        Me.Command1.Margin = New System.Windows.Forms.Padding(4)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(101, 44)
        Me.Command1.TabIndex = 10
        Me.Command1.Text = "Abrir "
        Me.Command1.UseVisualStyleBackColor = False
        '
        'cb_ckh
        '
        Me.cb_ckh.BackColor = System.Drawing.SystemColors.Window
        Me.cb_ckh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cb_ckh.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_ckh.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ckh.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_ckh.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20"})
        Me.cb_ckh.Location = New System.Drawing.Point(74, 36)
        Me.cb_ckh.Margin = New System.Windows.Forms.Padding(4)
        Me.cb_ckh.Name = "cb_ckh"
        Me.cb_ckh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cb_ckh.Size = New System.Drawing.Size(126, 33)
        Me.cb_ckh.TabIndex = 12
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cboLector)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 13)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(377, 122)
        Me.GroupBox1.TabIndex = 89
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lector"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(8, 37)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(102, 26)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Seleccionar:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboLector
        '
        Me.cboLector.BackColor = System.Drawing.SystemColors.Window
        Me.cboLector.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboLector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLector.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboLector.Location = New System.Drawing.Point(118, 37)
        Me.cboLector.Margin = New System.Windows.Forms.Padding(4)
        Me.cboLector.Name = "cboLector"
        Me.cboLector.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboLector.Size = New System.Drawing.Size(232, 28)
        Me.cboLector.TabIndex = 12
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.grpFolioInicial)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cboDestino)
        Me.GroupBox2.Controls.Add(Me.chekFolioAutomatico)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cboTipoTag)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(9, 143)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(960, 108)
        Me.GroupBox2.TabIndex = 89
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Personalización"
        '
        'grpFolioInicial
        '
        Me.grpFolioInicial.Controls.Add(Me.NumericFolioInicial)
        Me.grpFolioInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFolioInicial.ForeColor = System.Drawing.Color.Black
        Me.grpFolioInicial.Location = New System.Drawing.Point(751, 18)
        Me.grpFolioInicial.Name = "grpFolioInicial"
        Me.grpFolioInicial.Size = New System.Drawing.Size(202, 76)
        Me.grpFolioInicial.TabIndex = 102
        Me.grpFolioInicial.TabStop = False
        Me.grpFolioInicial.Text = "Capturar Folio Inicial"
        '
        'NumericFolioInicial
        '
        Me.NumericFolioInicial.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NumericFolioInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericFolioInicial.ForeColor = System.Drawing.Color.Maroon
        Me.NumericFolioInicial.Location = New System.Drawing.Point(17, 26)
        Me.NumericFolioInicial.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.NumericFolioInicial.Name = "NumericFolioInicial"
        Me.NumericFolioInicial.Size = New System.Drawing.Size(180, 34)
        Me.NumericFolioInicial.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 24)
        Me.Label5.TabIndex = 101
        Me.Label5.Text = "Destino:"
        '
        'cboDestino
        '
        Me.cboDestino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDestino.FormattingEnabled = True
        Me.cboDestino.Items.AddRange(New Object() {"1-Prepago", "2-PasadasXDia", "3-Exento"})
        Me.cboDestino.Location = New System.Drawing.Point(98, 44)
        Me.cboDestino.Name = "cboDestino"
        Me.cboDestino.Size = New System.Drawing.Size(232, 32)
        Me.cboDestino.TabIndex = 100
        '
        'chekFolioAutomatico
        '
        Me.chekFolioAutomatico.AutoSize = True
        Me.chekFolioAutomatico.Checked = True
        Me.chekFolioAutomatico.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chekFolioAutomatico.Location = New System.Drawing.Point(556, 46)
        Me.chekFolioAutomatico.Name = "chekFolioAutomatico"
        Me.chekFolioAutomatico.Size = New System.Drawing.Size(189, 28)
        Me.chekFolioAutomatico.TabIndex = 99
        Me.chekFolioAutomatico.Text = "Folio Automático"
        Me.chekFolioAutomatico.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(334, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(86, 24)
        Me.Label3.TabIndex = 98
        Me.Label3.Text = "TipoTag:"
        '
        'cboTipoTag
        '
        Me.cboTipoTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoTag.FormattingEnabled = True
        Me.cboTipoTag.Items.AddRange(New Object() {"1-Prepago", "2-PasadasXDia", "3-Exento"})
        Me.cboTipoTag.Location = New System.Drawing.Point(417, 47)
        Me.cboTipoTag.Name = "cboTipoTag"
        Me.cboTipoTag.Size = New System.Drawing.Size(134, 30)
        Me.cboTipoTag.TabIndex = 97
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.txtFolio)
        Me.GroupBox4.Controls.Add(Me.txtNumeroSerie)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txtLectura)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.dtgLista)
        Me.GroupBox4.Controls.Add(Me.LinkLabel1)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(9, 259)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(968, 203)
        Me.GroupBox4.TabIndex = 90
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Registros"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button1.Location = New System.Drawing.Point(877, 162)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(83, 36)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "Salir"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtFolio
        '
        Me.txtFolio.AcceptsReturn = True
        Me.txtFolio.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtFolio.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFolio.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolio.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtFolio.Location = New System.Drawing.Point(401, 160)
        Me.txtFolio.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFolio.MaxLength = 0
        Me.txtFolio.Name = "txtFolio"
        Me.txtFolio.ReadOnly = True
        Me.txtFolio.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolio.Size = New System.Drawing.Size(184, 34)
        Me.txtFolio.TabIndex = 107
        '
        'txtNumeroSerie
        '
        Me.txtNumeroSerie.AcceptsReturn = True
        Me.txtNumeroSerie.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtNumeroSerie.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNumeroSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroSerie.ForeColor = System.Drawing.Color.Maroon
        Me.txtNumeroSerie.Location = New System.Drawing.Point(158, 161)
        Me.txtNumeroSerie.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNumeroSerie.MaxLength = 0
        Me.txtNumeroSerie.Name = "txtNumeroSerie"
        Me.txtNumeroSerie.ReadOnly = True
        Me.txtNumeroSerie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNumeroSerie.Size = New System.Drawing.Size(146, 30)
        Me.txtNumeroSerie.TabIndex = 106
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 161)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(142, 28)
        Me.Label6.TabIndex = 106
        Me.Label6.Text = "Núm Fabrica:"
        '
        'txtLectura
        '
        Me.txtLectura.AcceptsReturn = True
        Me.txtLectura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtLectura.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLectura.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLectura.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtLectura.Location = New System.Drawing.Point(589, 161)
        Me.txtLectura.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLectura.MaxLength = 0
        Me.txtLectura.Name = "txtLectura"
        Me.txtLectura.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLectura.Size = New System.Drawing.Size(161, 34)
        Me.txtLectura.TabIndex = 104
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(331, 162)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(65, 28)
        Me.Label7.TabIndex = 105
        Me.Label7.Text = "Folio:"
        '
        'dtgLista
        '
        Me.dtgLista.AllowUserToAddRows = False
        Me.dtgLista.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dtgLista.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dtgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dtgLista.Location = New System.Drawing.Point(12, 30)
        Me.dtgLista.Margin = New System.Windows.Forms.Padding(4)
        Me.dtgLista.Name = "dtgLista"
        Me.dtgLista.ReadOnly = True
        Me.dtgLista.Size = New System.Drawing.Size(935, 126)
        Me.dtgLista.TabIndex = 86
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(755, 165)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(115, 25)
        Me.LinkLabel1.TabIndex = 100
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Ver detalles"
        '
        'lb_info
        '
        Me.lb_info.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lb_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_info.ForeColor = System.Drawing.Color.Maroon
        Me.lb_info.Location = New System.Drawing.Point(9, 469)
        Me.lb_info.Multiline = True
        Me.lb_info.Name = "lb_info"
        Me.lb_info.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lb_info.Size = New System.Drawing.Size(968, 88)
        Me.lb_info.TabIndex = 91
        '
        'Timer1
        '
        Me.Timer1.Interval = 45
        '
        'EscuchaTags
        '
        Me.EscuchaTags.Interval = 45
        '
        'Personalizacion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(989, 565)
        Me.Controls.Add(Me.lb_info)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpConfig)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Personalizacion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Personalizacion"
        Me.grpConfig.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpFolioInicial.ResumeLayout(False)
        CType(Me.NumericFolioInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dtgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpConfig As System.Windows.Forms.GroupBox
    Public WithEvents cb_btl As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents cb_ckh As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cboLector As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboTipoTag As System.Windows.Forms.ComboBox
    Friend WithEvents grpFolioInicial As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboDestino As System.Windows.Forms.ComboBox
    Friend WithEvents chekFolioAutomatico As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents dtgLista As System.Windows.Forms.DataGridView
    Friend WithEvents lb_info As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents EscuchaTags As System.Windows.Forms.Timer
    Public WithEvents txtLectura As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtNumeroSerie As System.Windows.Forms.TextBox
    Friend WithEvents NumericFolioInicial As System.Windows.Forms.NumericUpDown
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtFolio As System.Windows.Forms.TextBox
    Public WithEvents Button1 As System.Windows.Forms.Button
End Class
