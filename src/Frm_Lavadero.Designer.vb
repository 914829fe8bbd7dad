<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Lavadero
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
        Me.DGV_Vehiculos = New System.Windows.Forms.DataGridView()
        Me.CbLavada = New System.Windows.Forms.CheckBox()
        Me.TxtPlaca = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtMarca = New System.Windows.Forms.TextBox()
        Me.CmbTipoVehiculos = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtPropietario = New System.Windows.Forms.TextBox()
        Me.DTMFIngreso = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtObservacion = New System.Windows.Forms.TextBox()
        Me.CbBrillada = New System.Windows.Forms.CheckBox()
        Me.CbGrafitada = New System.Windows.Forms.CheckBox()
        Me.CbMotor = New System.Windows.Forms.CheckBox()
        Me.CbFull = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtDetalleLavada = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CmbEmpleadoLav = New System.Windows.Forms.ComboBox()
        Me.CbCambioAceite = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtFrecuencia = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbEmpleadoMec = New System.Windows.Forms.ComboBox()
        Me.BtnRegistrar = New System.Windows.Forms.Button()
        Me.BtnCancelar = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.DTMFServicio = New System.Windows.Forms.DateTimePicker()
        Me.PBLogo = New System.Windows.Forms.PictureBox()
        Me.TxtMoto = New System.Windows.Forms.TextBox()
        Me.TxtMCarro = New System.Windows.Forms.TextBox()
        Me.TxtAutomovil = New System.Windows.Forms.TextBox()
        Me.TxtCami = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtTotalVehiculos = New System.Windows.Forms.TextBox()
        Me.TxtTipoVehiculo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TxtEstado = New System.Windows.Forms.TextBox()
        Me.TxtUNetaD = New SILavEvbeBex.TxtMoneda()
        Me.TxtVentaDia = New SILavEvbeBex.TxtMoneda()
        Me.TxtCostoCambioAce = New SILavEvbeBex.TxtMoneda()
        Me.TxtFull = New SILavEvbeBex.TxtMoneda()
        Me.TxtMotor = New SILavEvbeBex.TxtMoneda()
        Me.TxtGrafitada = New SILavEvbeBex.TxtMoneda()
        Me.TxtBrillada = New SILavEvbeBex.TxtMoneda()
        Me.TxtLavada = New SILavEvbeBex.TxtMoneda()
        Me.BtnModificar = New System.Windows.Forms.Button()
        Me.BtnCancelar2 = New System.Windows.Forms.Button()
        Me.BtnFinalizar = New System.Windows.Forms.Button()
        Me.CmbEmpLav = New System.Windows.Forms.ComboBox()
        Me.CmbEmpleMec = New System.Windows.Forms.ComboBox()
        CType(Me.DGV_Vehiculos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGV_Vehiculos
        '
        Me.DGV_Vehiculos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Vehiculos.Location = New System.Drawing.Point(285, 107)
        Me.DGV_Vehiculos.Name = "DGV_Vehiculos"
        Me.DGV_Vehiculos.Size = New System.Drawing.Size(502, 306)
        Me.DGV_Vehiculos.TabIndex = 0
        '
        'CbLavada
        '
        Me.CbLavada.AutoSize = True
        Me.CbLavada.Location = New System.Drawing.Point(12, 279)
        Me.CbLavada.Name = "CbLavada"
        Me.CbLavada.Size = New System.Drawing.Size(62, 17)
        Me.CbLavada.TabIndex = 2
        Me.CbLavada.Text = "Lavada"
        Me.CbLavada.UseVisualStyleBackColor = True
        '
        'TxtPlaca
        '
        Me.TxtPlaca.Location = New System.Drawing.Point(12, 124)
        Me.TxtPlaca.MaxLength = 6
        Me.TxtPlaca.Name = "TxtPlaca"
        Me.TxtPlaca.Size = New System.Drawing.Size(62, 20)
        Me.TxtPlaca.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Placa"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(81, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Marca"
        '
        'TxtMarca
        '
        Me.TxtMarca.Location = New System.Drawing.Point(81, 124)
        Me.TxtMarca.Name = "TxtMarca"
        Me.TxtMarca.Size = New System.Drawing.Size(86, 20)
        Me.TxtMarca.TabIndex = 5
        '
        'CmbTipoVehiculos
        '
        Me.CmbTipoVehiculos.FormattingEnabled = True
        Me.CmbTipoVehiculos.Location = New System.Drawing.Point(173, 124)
        Me.CmbTipoVehiculos.Name = "CmbTipoVehiculos"
        Me.CmbTipoVehiculos.Size = New System.Drawing.Size(106, 21)
        Me.CmbTipoVehiculos.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(173, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Tipo de Vehiculo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Propietario"
        '
        'TxtPropietario
        '
        Me.TxtPropietario.Location = New System.Drawing.Point(12, 166)
        Me.TxtPropietario.Name = "TxtPropietario"
        Me.TxtPropietario.Size = New System.Drawing.Size(267, 20)
        Me.TxtPropietario.TabIndex = 9
        '
        'DTMFIngreso
        '
        Me.DTMFIngreso.Location = New System.Drawing.Point(95, 80)
        Me.DTMFIngreso.Name = "DTMFIngreso"
        Me.DTMFIngreso.Size = New System.Drawing.Size(184, 20)
        Me.DTMFIngreso.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Fecha ingreso:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 189)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Observación"
        '
        'TxtObservacion
        '
        Me.TxtObservacion.Location = New System.Drawing.Point(12, 205)
        Me.TxtObservacion.Multiline = True
        Me.TxtObservacion.Name = "TxtObservacion"
        Me.TxtObservacion.Size = New System.Drawing.Size(267, 52)
        Me.TxtObservacion.TabIndex = 13
        '
        'CbBrillada
        '
        Me.CbBrillada.AutoSize = True
        Me.CbBrillada.Location = New System.Drawing.Point(12, 302)
        Me.CbBrillada.Name = "CbBrillada"
        Me.CbBrillada.Size = New System.Drawing.Size(60, 17)
        Me.CbBrillada.TabIndex = 16
        Me.CbBrillada.Text = "Brillada"
        Me.CbBrillada.UseVisualStyleBackColor = True
        '
        'CbGrafitada
        '
        Me.CbGrafitada.AutoSize = True
        Me.CbGrafitada.Location = New System.Drawing.Point(12, 325)
        Me.CbGrafitada.Name = "CbGrafitada"
        Me.CbGrafitada.Size = New System.Drawing.Size(69, 17)
        Me.CbGrafitada.TabIndex = 18
        Me.CbGrafitada.Text = "Grafitada"
        Me.CbGrafitada.UseVisualStyleBackColor = True
        '
        'CbMotor
        '
        Me.CbMotor.AutoSize = True
        Me.CbMotor.Location = New System.Drawing.Point(12, 348)
        Me.CbMotor.Name = "CbMotor"
        Me.CbMotor.Size = New System.Drawing.Size(53, 17)
        Me.CbMotor.TabIndex = 20
        Me.CbMotor.Text = "Motor"
        Me.CbMotor.UseVisualStyleBackColor = True
        '
        'CbFull
        '
        Me.CbFull.AutoSize = True
        Me.CbFull.Location = New System.Drawing.Point(12, 371)
        Me.CbFull.Name = "CbFull"
        Me.CbFull.Size = New System.Drawing.Size(42, 17)
        Me.CbFull.TabIndex = 22
        Me.CbFull.Text = "Full"
        Me.CbFull.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(185, 260)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Detalle lavada"
        '
        'TxtDetalleLavada
        '
        Me.TxtDetalleLavada.Location = New System.Drawing.Point(185, 276)
        Me.TxtDetalleLavada.Multiline = True
        Me.TxtDetalleLavada.Name = "TxtDetalleLavada"
        Me.TxtDetalleLavada.Size = New System.Drawing.Size(94, 112)
        Me.TxtDetalleLavada.TabIndex = 23
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 397)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Escoja lavador"
        '
        'CmbEmpleadoLav
        '
        Me.CmbEmpleadoLav.FormattingEnabled = True
        Me.CmbEmpleadoLav.Location = New System.Drawing.Point(89, 392)
        Me.CmbEmpleadoLav.Name = "CmbEmpleadoLav"
        Me.CmbEmpleadoLav.Size = New System.Drawing.Size(190, 21)
        Me.CmbEmpleadoLav.TabIndex = 25
        '
        'CbCambioAceite
        '
        Me.CbCambioAceite.AutoSize = True
        Me.CbCambioAceite.Location = New System.Drawing.Point(12, 428)
        Me.CbCambioAceite.Name = "CbCambioAceite"
        Me.CbCambioAceite.Size = New System.Drawing.Size(96, 17)
        Me.CbCambioAceite.TabIndex = 28
        Me.CbCambioAceite.Text = "Cambiar aceite"
        Me.CbCambioAceite.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(85, 449)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Costo"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 449)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "Frecuencia"
        '
        'TxtFrecuencia
        '
        Me.TxtFrecuencia.Location = New System.Drawing.Point(12, 465)
        Me.TxtFrecuencia.MaxLength = 2
        Me.TxtFrecuencia.Name = "TxtFrecuencia"
        Me.TxtFrecuencia.Size = New System.Drawing.Size(53, 20)
        Me.TxtFrecuencia.TabIndex = 32
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 495)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 13)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Escoja mecánico"
        '
        'CmbEmpleadoMec
        '
        Me.CmbEmpleadoMec.FormattingEnabled = True
        Me.CmbEmpleadoMec.Location = New System.Drawing.Point(103, 490)
        Me.CmbEmpleadoMec.Name = "CmbEmpleadoMec"
        Me.CmbEmpleadoMec.Size = New System.Drawing.Size(176, 21)
        Me.CmbEmpleadoMec.TabIndex = 33
        '
        'BtnRegistrar
        '
        Me.BtnRegistrar.Location = New System.Drawing.Point(64, 534)
        Me.BtnRegistrar.Name = "BtnRegistrar"
        Me.BtnRegistrar.Size = New System.Drawing.Size(75, 23)
        Me.BtnRegistrar.TabIndex = 35
        Me.BtnRegistrar.Text = "&Registrar"
        Me.BtnRegistrar.UseVisualStyleBackColor = True
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(145, 534)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 36
        Me.BtnCancelar.Text = "&Cancelar"
        Me.BtnCancelar.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(292, 87)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 13)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Fecha:"
        '
        'DTMFServicio
        '
        Me.DTMFServicio.Location = New System.Drawing.Point(338, 81)
        Me.DTMFServicio.Name = "DTMFServicio"
        Me.DTMFServicio.Size = New System.Drawing.Size(184, 20)
        Me.DTMFServicio.TabIndex = 37
        '
        'PBLogo
        '
        Me.PBLogo.Location = New System.Drawing.Point(847, 12)
        Me.PBLogo.Name = "PBLogo"
        Me.PBLogo.Size = New System.Drawing.Size(254, 60)
        Me.PBLogo.TabIndex = 39
        Me.PBLogo.TabStop = False
        '
        'TxtMoto
        '
        Me.TxtMoto.Location = New System.Drawing.Point(687, 426)
        Me.TxtMoto.Name = "TxtMoto"
        Me.TxtMoto.Size = New System.Drawing.Size(100, 20)
        Me.TxtMoto.TabIndex = 41
        '
        'TxtMCarro
        '
        Me.TxtMCarro.Location = New System.Drawing.Point(687, 448)
        Me.TxtMCarro.Name = "TxtMCarro"
        Me.TxtMCarro.Size = New System.Drawing.Size(100, 20)
        Me.TxtMCarro.TabIndex = 42
        '
        'TxtAutomovil
        '
        Me.TxtAutomovil.Location = New System.Drawing.Point(687, 471)
        Me.TxtAutomovil.Name = "TxtAutomovil"
        Me.TxtAutomovil.Size = New System.Drawing.Size(100, 20)
        Me.TxtAutomovil.TabIndex = 43
        '
        'TxtCami
        '
        Me.TxtCami.Location = New System.Drawing.Point(687, 495)
        Me.TxtCami.Name = "TxtCami"
        Me.TxtCami.Size = New System.Drawing.Size(100, 20)
        Me.TxtCami.TabIndex = 44
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(621, 429)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Moto"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(621, 451)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Motocarro"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(621, 474)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Automovil"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(621, 498)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(57, 13)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Camioneta"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(446, 534)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 13)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Venta día:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(619, 534)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(64, 13)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "U. neta día:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(272, 534)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 13)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Total vehiculos"
        '
        'TxtTotalVehiculos
        '
        Me.TxtTotalVehiculos.Location = New System.Drawing.Point(357, 531)
        Me.TxtTotalVehiculos.Name = "TxtTotalVehiculos"
        Me.TxtTotalVehiculos.Size = New System.Drawing.Size(81, 20)
        Me.TxtTotalVehiculos.TabIndex = 52
        '
        'TxtTipoVehiculo
        '
        Me.TxtTipoVehiculo.Location = New System.Drawing.Point(173, 124)
        Me.TxtTipoVehiculo.Name = "TxtTipoVehiculo"
        Me.TxtTipoVehiculo.Size = New System.Drawing.Size(106, 20)
        Me.TxtTipoVehiculo.TabIndex = 54
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(292, 419)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(82, 13)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = "Estado servicio:"
        '
        'TxtEstado
        '
        Me.TxtEstado.Location = New System.Drawing.Point(380, 416)
        Me.TxtEstado.Name = "TxtEstado"
        Me.TxtEstado.Size = New System.Drawing.Size(100, 20)
        Me.TxtEstado.TabIndex = 55
        '
        'TxtUNetaD
        '
        Me.TxtUNetaD.Location = New System.Drawing.Point(683, 528)
        Me.TxtUNetaD.Name = "TxtUNetaD"
        Me.TxtUNetaD.Simbolo = "$"
        Me.TxtUNetaD.Size = New System.Drawing.Size(108, 29)
        Me.TxtUNetaD.TabIndex = 50
        Me.TxtUNetaD.Valor = 0R
        '
        'TxtVentaDia
        '
        Me.TxtVentaDia.Location = New System.Drawing.Point(506, 528)
        Me.TxtVentaDia.Name = "TxtVentaDia"
        Me.TxtVentaDia.Simbolo = "$"
        Me.TxtVentaDia.Size = New System.Drawing.Size(108, 29)
        Me.TxtVentaDia.TabIndex = 40
        Me.TxtVentaDia.Valor = 0R
        '
        'TxtCostoCambioAce
        '
        Me.TxtCostoCambioAce.Location = New System.Drawing.Point(84, 462)
        Me.TxtCostoCambioAce.Name = "TxtCostoCambioAce"
        Me.TxtCostoCambioAce.Simbolo = "$"
        Me.TxtCostoCambioAce.Size = New System.Drawing.Size(111, 29)
        Me.TxtCostoCambioAce.TabIndex = 27
        Me.TxtCostoCambioAce.Valor = 0R
        '
        'TxtFull
        '
        Me.TxtFull.Location = New System.Drawing.Point(78, 365)
        Me.TxtFull.Name = "TxtFull"
        Me.TxtFull.Simbolo = "$"
        Me.TxtFull.Size = New System.Drawing.Size(111, 29)
        Me.TxtFull.TabIndex = 21
        Me.TxtFull.Valor = 0R
        '
        'TxtMotor
        '
        Me.TxtMotor.Location = New System.Drawing.Point(78, 342)
        Me.TxtMotor.Name = "TxtMotor"
        Me.TxtMotor.Simbolo = "$"
        Me.TxtMotor.Size = New System.Drawing.Size(111, 29)
        Me.TxtMotor.TabIndex = 19
        Me.TxtMotor.Valor = 0R
        '
        'TxtGrafitada
        '
        Me.TxtGrafitada.Location = New System.Drawing.Point(78, 319)
        Me.TxtGrafitada.Name = "TxtGrafitada"
        Me.TxtGrafitada.Simbolo = "$"
        Me.TxtGrafitada.Size = New System.Drawing.Size(111, 29)
        Me.TxtGrafitada.TabIndex = 17
        Me.TxtGrafitada.Valor = 0R
        '
        'TxtBrillada
        '
        Me.TxtBrillada.Location = New System.Drawing.Point(78, 296)
        Me.TxtBrillada.Name = "TxtBrillada"
        Me.TxtBrillada.Simbolo = "$"
        Me.TxtBrillada.Size = New System.Drawing.Size(111, 29)
        Me.TxtBrillada.TabIndex = 15
        Me.TxtBrillada.Valor = 0R
        '
        'TxtLavada
        '
        Me.TxtLavada.Location = New System.Drawing.Point(78, 273)
        Me.TxtLavada.Name = "TxtLavada"
        Me.TxtLavada.Simbolo = "$"
        Me.TxtLavada.Size = New System.Drawing.Size(111, 29)
        Me.TxtLavada.TabIndex = 1
        Me.TxtLavada.Valor = 0R
        '
        'BtnModificar
        '
        Me.BtnModificar.Location = New System.Drawing.Point(352, 470)
        Me.BtnModificar.Name = "BtnModificar"
        Me.BtnModificar.Size = New System.Drawing.Size(75, 23)
        Me.BtnModificar.TabIndex = 57
        Me.BtnModificar.Text = "Modificar"
        Me.BtnModificar.UseVisualStyleBackColor = True
        '
        'BtnCancelar2
        '
        Me.BtnCancelar2.Location = New System.Drawing.Point(447, 474)
        Me.BtnCancelar2.Name = "BtnCancelar2"
        Me.BtnCancelar2.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar2.TabIndex = 58
        Me.BtnCancelar2.Text = "Cancelar"
        Me.BtnCancelar2.UseVisualStyleBackColor = True
        '
        'BtnFinalizar
        '
        Me.BtnFinalizar.Location = New System.Drawing.Point(497, 428)
        Me.BtnFinalizar.Name = "BtnFinalizar"
        Me.BtnFinalizar.Size = New System.Drawing.Size(75, 23)
        Me.BtnFinalizar.TabIndex = 59
        Me.BtnFinalizar.Text = "Finalizar"
        Me.BtnFinalizar.UseVisualStyleBackColor = True
        '
        'CmbEmpLav
        '
        Me.CmbEmpLav.FormattingEnabled = True
        Me.CmbEmpLav.Location = New System.Drawing.Point(844, 302)
        Me.CmbEmpLav.Name = "CmbEmpLav"
        Me.CmbEmpLav.Size = New System.Drawing.Size(121, 21)
        Me.CmbEmpLav.TabIndex = 60
        '
        'CmbEmpleMec
        '
        Me.CmbEmpleMec.FormattingEnabled = True
        Me.CmbEmpleMec.Location = New System.Drawing.Point(853, 367)
        Me.CmbEmpleMec.Name = "CmbEmpleMec"
        Me.CmbEmpleMec.Size = New System.Drawing.Size(121, 21)
        Me.CmbEmpleMec.TabIndex = 61
        '
        'Frm_Lavadero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1113, 575)
        Me.Controls.Add(Me.CmbEmpleMec)
        Me.Controls.Add(Me.CmbEmpLav)
        Me.Controls.Add(Me.BtnFinalizar)
        Me.Controls.Add(Me.BtnCancelar2)
        Me.Controls.Add(Me.BtnModificar)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TxtEstado)
        Me.Controls.Add(Me.TxtTipoVehiculo)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TxtTotalVehiculos)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TxtUNetaD)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.TxtCami)
        Me.Controls.Add(Me.TxtAutomovil)
        Me.Controls.Add(Me.TxtMCarro)
        Me.Controls.Add(Me.TxtMoto)
        Me.Controls.Add(Me.TxtVentaDia)
        Me.Controls.Add(Me.PBLogo)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.DTMFServicio)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnRegistrar)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CmbEmpleadoMec)
        Me.Controls.Add(Me.TxtFrecuencia)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CbCambioAceite)
        Me.Controls.Add(Me.TxtCostoCambioAce)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CmbEmpleadoLav)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtDetalleLavada)
        Me.Controls.Add(Me.CbFull)
        Me.Controls.Add(Me.TxtFull)
        Me.Controls.Add(Me.CbMotor)
        Me.Controls.Add(Me.TxtMotor)
        Me.Controls.Add(Me.CbGrafitada)
        Me.Controls.Add(Me.TxtGrafitada)
        Me.Controls.Add(Me.CbBrillada)
        Me.Controls.Add(Me.TxtBrillada)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtObservacion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DTMFIngreso)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtPropietario)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CmbTipoVehiculos)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtMarca)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtPlaca)
        Me.Controls.Add(Me.CbLavada)
        Me.Controls.Add(Me.TxtLavada)
        Me.Controls.Add(Me.DGV_Vehiculos)
        Me.Name = "Frm_Lavadero"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lavadero"
        CType(Me.DGV_Vehiculos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DGV_Vehiculos As DataGridView
    Friend WithEvents TxtLavada As TxtMoneda
    Friend WithEvents CbLavada As CheckBox
    Friend WithEvents TxtPlaca As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtMarca As TextBox
    Friend WithEvents CmbTipoVehiculos As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TxtPropietario As TextBox
    Friend WithEvents DTMFIngreso As DateTimePicker
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TxtObservacion As TextBox
    Friend WithEvents CbBrillada As CheckBox
    Friend WithEvents TxtBrillada As TxtMoneda
    Friend WithEvents CbGrafitada As CheckBox
    Friend WithEvents TxtGrafitada As TxtMoneda
    Friend WithEvents CbMotor As CheckBox
    Friend WithEvents TxtMotor As TxtMoneda
    Friend WithEvents CbFull As CheckBox
    Friend WithEvents TxtFull As TxtMoneda
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtDetalleLavada As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents CmbEmpleadoLav As ComboBox
    Friend WithEvents CbCambioAceite As CheckBox
    Friend WithEvents TxtCostoCambioAce As TxtMoneda
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtFrecuencia As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents CmbEmpleadoMec As ComboBox
    Friend WithEvents BtnRegistrar As Button
    Friend WithEvents BtnCancelar As Button
    Friend WithEvents Label12 As Label
    Friend WithEvents DTMFServicio As DateTimePicker
    Friend WithEvents PBLogo As PictureBox
    Friend WithEvents TxtVentaDia As TxtMoneda
    Friend WithEvents TxtMoto As TextBox
    Friend WithEvents TxtMCarro As TextBox
    Friend WithEvents TxtAutomovil As TextBox
    Friend WithEvents TxtCami As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents TxtUNetaD As TxtMoneda
    Friend WithEvents Label19 As Label
    Friend WithEvents TxtTotalVehiculos As TextBox
    Friend WithEvents TxtTipoVehiculo As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents TxtEstado As TextBox
    Friend WithEvents BtnModificar As Button
    Friend WithEvents BtnCancelar2 As Button
    Friend WithEvents BtnFinalizar As Button
    Friend WithEvents CmbEmpLav As ComboBox
    Friend WithEvents CmbEmpleMec As ComboBox
End Class
