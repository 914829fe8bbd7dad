Imports System.Configuration
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Frm_Lavadero as a user does, against the database of tests/App.config, made fresh for
''' each run. Each test works on a day of its own, so that what it reads back is only its own.
''' </summary>
Public Class FrmLavaderoPruebas
    ' Captions of the message boxes that the form showed in this test; the test closes each one.
    Private Shared ReadOnly Mensajes As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this empties the shared list before every
    ''' test.
    ''' </summary>
    Public Sub New()
        Mensajes.Clear()
    End Sub

    ''' <summary>
    ''' A shared constructor runs once before the first test. On the fresh database these are the
    ''' only employees, so index 0 of each employee combo is Ana for washing and Luis for oil
    ''' changes, as the first test checks.
    ''' </summary>
    Shared Sub New()
        ' No screen of the program adds employees: a washer and a mechanic, as the owner adds them.
        Sql("INSERT INTO EMPLEADO (P_Nombre, P_Apellido, Cargo) VALUES ('Ana', 'Gomez', 1), ('Luis', 'Rojas', 2)")
    End Sub

    ''' <summary>
    ''' The WinForms timer ticks on the UI thread whenever messages are pumped, including inside a
    ''' modal dialog. Every 50 ms it closes each open form other than Frm_Lavadero and records its
    ''' caption, so a dialog raised by the form never blocks a test. The timer is never stopped, so
    ''' each call adds another one.
    ''' </summary>
    Private Function Abrir() As Frm_Lavadero
        Dim cierre As New Timer With {.Interval = 50}
        AddHandler cierre.Tick, Sub()
                                    For Each ventana In Application.OpenForms.OfType(Of Form).Where(Function(v) TypeOf v IsNot Frm_Lavadero).ToList()
                                        Mensajes.Add(ventana.Text)
                                        ventana.Close()
                                    Next
                                End Sub
        cierre.Start()
        Dim f As New Frm_Lavadero
        f.Show()
        Return f
    End Function

    Private Shared Function Sql(texto As String, ParamArray valores() As Object) As DataTable
        Using conexion As New SqlConnection(ConfigurationManager.ConnectionStrings("Lavadero").ConnectionString),
              adaptador As New SqlDataAdapter(texto, conexion)
            For i = 0 To valores.Length - 1
                adaptador.SelectCommand.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Dim tabla As New DataTable
            adaptador.Fill(tabla)
            Return tabla
        End Using
    End Function

    ''' <summary>Finalizes the plate's turns and oil changes, as the rest of the business' software does.</summary>
    Private Shared Sub Finalizar(placa As String)
        ' Both UPDATE statements run in one batch and share @p0.
        Sql("UPDATE TURNO SET Estado = 'Finalizado' WHERE Id_Turno IN (SELECT TV.Id_TTurno FROM TURNOVEHICULO TV
                INNER JOIN VEHICULO V ON V.Id_Vehiculo = TV.Id_Vehiculo WHERE V.Placa = @p0);
             UPDATE DETALLESERVICIOACE SET Estado = 'Finalizado' WHERE Id_Servicio IN (SELECT EA.Id_ServicioAce FROM EmpleadoAceite EA
                INNER JOIN VEHICULO V ON V.Id_Vehiculo = EA.Id_Vehiculo WHERE V.Placa = @p0)", placa)
    End Sub

    Private Shared Sub Lanzar(control As Control, evento As String, e As EventArgs)
        ' Calls the protected On method by reflection, so "LostFocus" runs OnLostFocus and raises
        ' the event the way the control would, without the control needing real focus.
        control.GetType().GetMethod("On" & evento, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

    ''' <summary>Types a plate, leaves the field and, for a new vehicle, its data; then a wash and Registrar.</summary>
    Private Shared Sub Registrar(f As Frm_Lavadero, placa As String, dia As Date, Optional tipo As String = "Moto", Optional lavador As Integer = 0)
        ' The entry date is set before the plate, so that the registration is dated on that day.
        f.DTMFIngreso.Value = dia
        f.TxtPlaca.Text = placa
        Lanzar(f.TxtPlaca, "LostFocus", EventArgs.Empty)
        ' The type combo is visible only for a plate the database does not know, as SalirDeLaPlaca
        ' checks. A known vehicle keeps its stored data.
        If f.CmbTipoVehiculos.Visible Then
            f.TxtMarca.Text = "MAZDA"
            f.TxtPropietario.Text = "PEDRO PEREZ"
            f.CmbTipoVehiculos.SelectedItem = tipo
        End If
        f.TxtLavada.Text = "10000"
        ' Passing -1 leaves no washer selected, which Registrar_SinUnCampoObligatorio relies on.
        f.CmbEmpleadoLav.SelectedIndex = lavador
        f.BtnRegistrar.PerformClick()
    End Sub

    ''' <summary>Ticks the oil change: a cost of 30000 every frecuencia months, by the first mechanic.</summary>
    Private Shared Sub CambioDeAceite(f As Frm_Lavadero, frecuencia As String)
        f.CbCambioAceite.Checked = True
        f.TxtFrecuencia.Text = frecuencia
        f.TxtCostoCambioAce.Text = "30000"
        f.CmbEmpleadoMec.SelectedIndex = 0
    End Sub

    Private Shared Function Placas(f As Frm_Lavadero) As IEnumerable(Of String)
        ' Column 3 holds the plate. The placeholder new row is skipped, and ToList takes a
        ' snapshot of the grid at that moment.
        Return f.DGV_Vehiculos.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(3).Value)).ToList()
    End Function

    Private Shared Function Turnos(placa As String) As DataTable
        Return Sql("SELECT T.Estado, T.Id_Empleado, D.Lavada, D.Brillado FROM TURNO T
            INNER JOIN TURNOVEHICULO TV ON TV.Id_TTurno = T.Id_Turno
            INNER JOIN DETALLESERVICIOLAV D ON D.Id_Servicio = TV.Id_ServicioLav
            INNER JOIN VEHICULO V ON V.Id_Vehiculo = TV.Id_Vehiculo WHERE V.Placa = @p0", placa)
    End Function

    <Fact>
    Public Sub Carga_LlenaCombosTurnosConteosYVentasDelDia()
        ' Registers on one form, finalizes the turn and then loads a second form, so the counts
        ' below come from loading alone. The 10000 sale is the single wash that Registrar always
        ' types.
        Registrar(Abrir(), "CAR001", Today)
        Finalizar("CAR001")
        Dim f = Abrir()
        ' The order follows the ORDER BY Id_tVehiculo in Llenarcombox, so the type stored as 4
        ' shows as Camioneta.
        Assert.Equal({"Moto", "Motocarro", "Automovil", "Camioneta"}, f.CmbTipoVehiculos.Items.Cast(Of String))
        Assert.Equal("Ana Gomez", f.CmbEmpleadoLav.GetItemText(f.CmbEmpleadoLav.Items(0)))
        Assert.Equal("Luis Rojas", f.CmbEmpleadoMec.GetItemText(f.CmbEmpleadoMec.Items(0)))
        Assert.Equal({"CAR001"}, Placas(f))
        Assert.Equal({"1", "1"}, {f.TxtMoto.Text, f.TxtTotalVehiculos.Text})
        Assert.Equal(FormatCurrency(10000), f.TxtVentaDia.Text)
        ' Finalizar stays disabled until a pending turn is clicked in the grid.
        Assert.False(f.BtnFinalizar.Enabled)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub SalirDeLaPlaca_LlenaUnVehiculoConocidoYLimpiaUnoNuevo()
        Sql("INSERT INTO VEHICULO (Placa, Marca, Propietario, Id_Tipo_Vehiculo, Fecha, Observacion) VALUES ('CON001', 'KIA', 'LUIS', 4, @p0, 'RAYON')", Today)
        Dim f = Abrir()
        ' The plate is typed in lower case, yet the known CON001 is still found.
        f.TxtPlaca.Text = "con001"
        Lanzar(f.TxtPlaca, "LostFocus", EventArgs.Empty)
        Assert.Equal({"KIA", "LUIS", "RAYON", "Camioneta"}, {f.TxtMarca.Text, f.TxtPropietario.Text, f.TxtObservacion.Text, f.TxtTipoVehiculo.Text})
        Assert.True(f.TxtTipoVehiculo.Visible)
        Assert.False(f.CmbTipoVehiculos.Visible)

        f.TxtPlaca.Text = "NUE001"
        Lanzar(f.TxtPlaca, "LostFocus", EventArgs.Empty)
        Lanzar(f.TxtPlaca, "LostFocus", EventArgs.Empty)
        Assert.Equal({"", ""}, {f.TxtMarca.Text, f.TxtPropietario.Text})
        Assert.False(f.TxtTipoVehiculo.Visible)
        Assert.True(f.CmbTipoVehiculos.Visible)
        Assert.Equal(4, f.CmbTipoVehiculos.Items.Count)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub Registrar_GuardaUnVehiculoNuevoYLuegoUnoConocido()
        Dim dia = Today.AddDays(-10)
        Dim f = Abrir()
        ' The service date is set to the registration day so that the grid shows that day's turns.
        f.DTMFServicio.Value = dia
        Registrar(f, "REG001", dia, "Motocarro")
        ' Motocarro is the second combo item and is stored as type 2.
        Assert.Equal(2, CInt(Sql("SELECT Id_Tipo_Vehiculo FROM VEHICULO WHERE Placa = 'REG001'").Rows(0)(0)))
        Assert.Equal({"REG001"}, Placas(f))
        Assert.Equal({"", "", ""}, {f.TxtPlaca.Text, f.TxtMarca.Text, f.TxtLavada.Text})

        ' On the next day the plate is known, so no second VEHICULO row is written; only a second
        ' turn is added.
        Registrar(f, "REG001", dia.AddDays(1))
        Assert.Single(Sql("SELECT 1 FROM VEHICULO WHERE Placa = 'REG001'").Rows)
        Dim guardados = Turnos("REG001")
        Assert.Equal(2, guardados.Rows.Count)
        ' Column t(1) is the washer at combo index 0, and 10000 is the wash price that Registrar
        ' types.
        Assert.All(guardados.Rows.Cast(Of DataRow), Sub(t) Assert.Equal({"Pendiente", "1", "10000"}, {t(0), t(1).ToString(), t(2).ToString()}))
        Assert.Equal({"REG001"}, Placas(f))
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub RegistrarConCambioDeAceite_GuardaCostoFrecuenciaMecanicoYProximoCambio()
        Dim dia = Today.AddDays(-20)
        Dim f = Abrir()
        f.DTMFServicio.Value = dia
        CambioDeAceite(f, "3")
        Registrar(f, "ACE001", dia, "Automovil")
        Dim aceite = Sql("SELECT A.Costo, A.Frecuencia, A.PCambio, A.Estado, E.P_Nombre FROM DETALLESERVICIOACE A
            INNER JOIN EmpleadoAceite EA ON EA.Id_ServicioAce = A.Id_Servicio
            INNER JOIN EMPLEADO E ON E.Id_Empleado = EA.Id_Empleado
            INNER JOIN VEHICULO V ON V.Id_Vehiculo = EA.Id_Vehiculo WHERE V.Placa = 'ACE001'")
        ' The next change is counted from today, not from the service day, so a frequency of 3
        ' gives Today.AddMonths(3) even though the turn is 20 days old.
        Assert.Equal({30000.0, 3, Today.AddMonths(3), "Pendiente", "Luis"}, aceite.Rows(0).ItemArray)
        Assert.Single(Turnos("ACE001").Rows)
        Assert.Equal({"ACE001"}, Placas(f))
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub OtroDiaEnLaFechaDeServicio_MuestraLosTurnosDeEseDia()
        Dim dia = Today.AddDays(-30)
        Dim f = Abrir()
        Registrar(f, "DIA001", dia)
        f.DTMFServicio.Value = dia.AddDays(-1)
        Assert.Empty(Placas(f))
        Assert.Equal({"0", "0"}, {f.TxtMoto.Text, f.TxtTotalVehiculos.Text})
        f.DTMFServicio.Value = dia
        Assert.Equal({"DIA001"}, Placas(f))
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub ClicEnUnTurno_MuestraSuEstadoYSoloUnPendienteHabilitaLosBotones()
        Dim dia = Today.AddDays(-40)
        Dim f = Abrir()
        f.DTMFServicio.Value = dia
        Registrar(f, "GRI001", dia)
        Dim clic = Sub()
                       f.DGV_Vehiculos.CurrentCell = f.DGV_Vehiculos.Rows(0).Cells(3)
                       Lanzar(f.DGV_Vehiculos, "CellContentClick", New DataGridViewCellEventArgs(3, 0))
                   End Sub
        clic()
        Assert.Equal("Pendiente", f.TxtEstado.Text)
        Assert.True(f.BtnModificar.Enabled And f.BtnCancelar2.Enabled And f.BtnFinalizar.Enabled)
        Finalizar("GRI001")
        clic()
        Assert.Equal("Finalizado", f.TxtEstado.Text)
        Assert.False(f.BtnModificar.Enabled Or f.BtnCancelar2.Enabled Or f.BtnFinalizar.Enabled)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub ConteosYVentasDelDia_SumanLosTurnosFinalizados()
        Dim dia = Today.AddDays(-50)
        Dim f = Abrir()
        f.CbBrillada.Checked = True
        f.TxtBrillada.Text = "5000"
        CambioDeAceite(f, "2")
        Registrar(f, "VEN001", dia, "Automovil")
        ' A registration clears the form, as the first Registrar test checks, so the shine service
        ' must be ticked again for the second car.
        f.CbBrillada.Checked = True
        f.TxtBrillada.Text = "5000"
        Registrar(f, "VEN002", dia, "Moto")
        Finalizar("VEN001")
        f.DTMFServicio.Value = dia
        ' Only the finalized VEN001 counts: its wash of 10000, shine of 5000 and oil change of
        ' 30000 give 45000. The pending Moto VEN002 is left out.
        Assert.Equal({"0", "0", "1", "0", "1"}, {f.TxtMoto.Text, f.TxtMCarro.Text, f.TxtAutomovil.Text, f.TxtCami.Text, f.TxtTotalVehiculos.Text})
        Assert.Equal(FormatCurrency(45000), f.TxtVentaDia.Text)
        ' Washes now total 30000, as much as the oil change: both amounts count.
        Finalizar("VEN002")
        ' The date is already dia, so setting it again would not raise ValueChanged; the event is
        ' therefore raised directly.
        Lanzar(f.DTMFServicio, "ValueChanged", EventArgs.Empty)
        Assert.Equal("2", f.TxtTotalVehiculos.Text)
        ' The sale grows from 45000 by VEN002's 10000 wash and 5000 shine, giving 60000.
        Assert.Equal(FormatCurrency(60000), f.TxtVentaDia.Text)
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub CasillasDeServicio_HabilitanSusPreciosYLavadaQuedaMarcada()
        Dim f = Abrir()
        Assert.False(f.TxtBrillada.Enabled)
        f.CbBrillada.Checked = True
        Assert.True(f.TxtBrillada.Enabled)
        f.CbBrillada.Checked = False
        Assert.False(f.TxtBrillada.Enabled)
        Assert.False(f.TxtCostoCambioAce.Enabled Or f.TxtFrecuencia.Enabled Or f.CmbEmpleadoMec.Enabled)
        f.CbCambioAceite.Checked = True
        Assert.True(f.TxtCostoCambioAce.Enabled And f.TxtFrecuencia.Enabled And f.CmbEmpleadoMec.Enabled)
        ' Unticking Lavada does not hold, because a wash is part of every turn.
        f.CbLavada.Checked = True
        f.CbLavada.Checked = False
        Assert.True(f.CbLavada.Checked)
    End Sub

    <Fact>
    Public Sub PlacaMarcaPropietarioObservacionYDetalle_SeEscribenEnMayusculas()
        Dim f = Abrir()
        For Each caja In {f.TxtPlaca, f.TxtMarca, f.TxtPropietario, f.TxtObservacion, f.TxtDetalleLavada}
            ' The KeyPress handler replaces KeyChar with its upper-case form in the same event
            ' args.
            Dim tecla As New KeyPressEventArgs("a"c)
            Lanzar(caja, "KeyPress", tecla)
            Assert.Equal("A"c, tecla.KeyChar)
        Next
    End Sub

    <Fact>
    Public Sub Registrar_SinUnCampoObligatorio_AvisaYNoGuarda()
        ' With no washer chosen, the form shows a dialog captioned Crear Turno and writes nothing,
        ' not even the vehicle.
        Registrar(Abrir(), "OBL001", Today.AddDays(-60), "Moto", lavador:=-1)
        Assert.Equal({"Crear Turno"}, Mensajes)
        Assert.Empty(Sql("SELECT 1 FROM VEHICULO WHERE Placa = 'OBL001'").Rows)
    End Sub

    <Fact>
    Public Sub Registrar_OtroTurnoPendienteElMismoDia_AvisaYNoGuarda()
        Dim dia = Today.AddDays(-61)
        Dim f = Abrir()
        Registrar(f, "PEN001", dia)
        ' The second registration has a turn still pending on the same day, so it is refused under
        ' the caption as the form spells it. The form is cleared all the same.
        Registrar(f, "PEN001", dia)
        Assert.Equal({"Resgitro de servicio"}, Mensajes)
        Assert.Single(Turnos("PEN001").Rows)
        Assert.Equal("", f.TxtPlaca.Text)
    End Sub

    <Fact>
    Public Sub FechaDeServicioFutura_SeIgnora()
        Dim dia = Today.AddDays(-62)
        Dim f = Abrir()
        f.DTMFServicio.Value = dia
        Registrar(f, "FUT001", dia)
        ' A date after today leaves the grid on the earlier day.
        f.DTMFServicio.Value = Today.AddDays(5)
        Assert.Equal({"FUT001"}, Placas(f))
        Assert.Empty(Mensajes)
    End Sub

    <Fact>
    Public Sub TxtMoneda_ValorEsLaCantidadEscritaYSeMuestraConSimbolo()
        ' Simbolo is set before Text, since Valor strips that symbol before parsing.
        Dim caja As New TxtMoneda With {.Simbolo = "$", .Text = "12500"}
        Assert.Equal(12500.0, caja.Valor)
        ' Leave rewrites the text as the symbol followed by the amount in N0 format of the current
        ' culture. The parse still reads it back as 12500.
        Lanzar(caja, "Leave", EventArgs.Empty)
        Assert.Equal("$" & 12500.ToString("N0"), caja.Text)
        Assert.Equal(12500.0, caja.Valor)
        ' Empty text fails to parse, so Valor falls back to 0.
        caja.Text = ""
        Assert.Equal(0.0, caja.Valor)
    End Sub
End Class
