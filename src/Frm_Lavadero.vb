Imports System.Data.SqlClient
Public Class Frm_Lavadero
    Private ReadOnly Reg As New Propiedades
    Private ReadOnly Fun As New Funciones
    Private Const SqlIdTipoVehiculo As String = "Select Id_tVehiculo from TIPOVEHICULO where (Descripcion) ="
    Private Const SqlIdVehiculo As String = "Select Id_Vehiculo from VEHICULO where (Placa) ="
    Private Const CmdText As String = "SELECT T.Id_Turno  No, T.Fecha FECHA,tIv.DESCRIPCION TIPO, PLACA, MARCA, PROPIETARIO from VEHICULO" & vbTab & "V" & vbCrLf &
        "                                        INNER JOIN TURNOVEHICULO TV" & vbCrLf &
        "                                        ON TV.Id_Vehiculo=V.Id_Vehiculo" & vbCrLf &
        "                                        INNER JOIN TURNO T" & vbCrLf &
        "                                        ON T.Id_Turno=TV.Id_TTurno" & vbCrLf &
        "                                        INNER JOIN TIPOVEHICULO TIV" & vbCrLf &
        "                                        ON TIV.ID_TVEHICULO=V.ID_TIPO_VEHICULO" & vbCrLf &
        "                                        WHERE CAST(T.Fecha AS DATE) ='"
    Private ReadOnly Aux As Integer = 0
    Private Placa As String

    ''' <summary>
    ''' Because of the ElseIf chain, each call unchecks at most one extra-service box: the first
    ''' checked one in the order Brillada, Grafitada, Motor, Full, CambioAceite. For example, with
    ''' Brillada and Motor both checked, only Brillada is cleared. Each uncheck raises that box's
    ''' CheckedChanged handler, which runs Bloquear and disables the matching price box.
    ''' </summary>
    Private Sub Inicio()

        CbLavada.AutoCheck = True
        If CbBrillada.Checked Then
            CbBrillada.Checked = False
        ElseIf CbGrafitada.Checked Then
            CbGrafitada.Checked = False
        ElseIf CbMotor.Checked Then
            CbMotor.Checked = False
        ElseIf CbFull.Checked Then
            CbFull.Checked = False
        ElseIf CbCambioAceite.Checked Then
            CbCambioAceite.Checked = False

        End If
    End Sub

    ''' <summary>
    ''' Bloquear keeps the day's summary boxes read-only and ties each optional price box to its
    ''' checkbox: a checked box enables its box and an unchecked one disables it. The oil-change box
    ''' governs three controls together: cost, frequency and mechanic. It runs from Cargar and from
    ''' every extra-service CheckedChanged handler, so the enabled state always follows the current
    ''' checkboxes.
    ''' </summary>
    Private Sub Bloquear()
        TxtAutomovil.Enabled = False
        TxtMoto.Enabled = False
        TxtMCarro.Enabled = False
        TxtCami.Enabled = False
        TxtTotalVehiculos.Enabled = False
        TxtVentaDia.Enabled = False
        TxtUNetaD.Enabled = False

        CbLavada.AutoCheck = True
        If CbBrillada.Checked = False Then
            TxtBrillada.Enabled = False
        Else
            TxtBrillada.Enabled = True
        End If

        If CbGrafitada.Checked = False Then
            TxtGrafitada.Enabled = False
        Else
            TxtGrafitada.Enabled = True
        End If

        If CbMotor.Checked = False Then
            TxtMotor.Enabled = False
        Else
            TxtMotor.Enabled = True
        End If

        If CbFull.Checked = False Then
            TxtFull.Enabled = False
        Else
            TxtFull.Enabled = True
        End If

        If CbCambioAceite.Checked = False Then
            TxtCostoCambioAce.Enabled = False
            TxtFrecuencia.Enabled = False
            CmbEmpleadoMec.Enabled = False
        Else
            TxtCostoCambioAce.Enabled = True
            TxtFrecuencia.Enabled = True
            CmbEmpleadoMec.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid from the SM_Vehiculos stored procedure for the day held in FechaCorta2, so
    ''' callers set FechaCorta2 before calling. If Fill throws, the message is shown and DataSource
    ''' is not reassigned, so the grid keeps its previous rows.
    ''' </summary>
    Private Sub MostrarVehiculos()
        Enlace()

        Comando = New SqlCommand("SM_Vehiculos", Conexion) With {
            .CommandType = CommandType.StoredProcedure
        }

        Respuesta2 = New SqlDataAdapter(Comando)

        Dim dt As New DataTable
        With Comando.Parameters
            .Add(New SqlParameter("@Fecha", SqlDbType.Date)).Value = FechaCorta2
        End With
        Try
            Respuesta2.Fill(dt)
            DGV_Vehiculos.DataSource = dt
            ' Column 0 is only hidden, not removed, because DGV_Vehiculos_CellContentClick still
            ' reads the turn id from it.
            DGV_Vehiculos.Columns(0).Visible = False

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Lavadero_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cargar()
    End Sub

    ''' <summary>
    ''' Loads the id of the vehicle whose plate is in TxtPlaca into the shared IdVehiculo. If
    ''' several rows match, the last one read wins. If none match, IdVehiculo keeps whatever value
    ''' it already had. Conexion is closed in Finally, so a caller that opened it must not rely on
    ''' it staying open afterwards.
    ''' </summary>
    Private Sub SacarIDV()
        Enlace()
        Try

            Comando = New SqlCommand(SqlIdVehiculo & "@Placa", Conexion)
            Comando.Parameters.AddWithValue("@Placa", TxtPlaca.Text)
            Respuesta = Comando.ExecuteReader
            While Respuesta.Read
                IdVehiculo = Respuesta.Item("Id_Vehiculo")
            End While


        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            Respuesta.Close()
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Saves a wash-only turn. The employee comes from CmbEmpleadoLav and the vehicle from
    ''' IdVehiculo, which SacarIDV sets just before. Each price is parsed with Val, so an empty or
    ''' non-numeric box becomes 0. The form is cleared and the day's views refreshed only when
    ''' Fun.TurnoLavado returns True; otherwise the user's input stays on screen.
    ''' </summary>
    Public Sub TurnoLav()
        ' FechaCorta2 stays the service picker's day, as in TurnoLavAce, so the grid, counts and
        ' sales refreshed after a successful save show the day that picker shows.
        FechaCorta2 = Format(DTMFServicio.Value.ToShortDateString, "Short Date")
        ' This conversion runs before the Try. BtnRegistrar already refuses an empty
        ' CmbEmpleadoLav.Text, so a washer is normally selected by the time this runs.
        Dim idEmpleadoLav As Integer = CmbEmpleadoLav.SelectedValue
        Try

            ' FechaTurno takes the full picker value, date and time, while the day filters
            ' elsewhere compare only the date part through CAST(... AS DATE).
            Reg.FechaTurno = DTMFIngreso.Value
            Reg.IdEmpleado = idEmpleadoLav
            Reg.IdVehiculo = IdVehiculo
            Reg.Descripcion = TxtObservacion.Text
            Reg.Lavada = Val(TxtLavada.Valor)
            Reg.Brillada = Val(TxtBrillada.Valor)
            Reg.Grafitada = Val(TxtGrafitada.Valor)
            Reg.Motor = Val(TxtMotor.Valor)
            Reg.Full = Val(TxtFull.Valor)
            Reg.Observacion = TxtDetalleLavada.Text

            ' Refresh order after a save: reload the grid, clear the form, reset the extra-service
            ' boxes, then run ContarVehiculos before VentasDia because VentasDia reads the counts.
            ' Focus then returns to the plate box for the next vehicle.
            If Fun.TurnoLavado(Reg) = True Then
                MostrarVehiculos()
                LimpiarForm(Me.Controls)
                Inicio()
                ContarVehiculos()
                VentasDia()
                TxtPlaca.Select()

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same wash fields as TurnoLav, adds the oil-change cost, frequency, mechanic and
    ''' the date from SumarFecha, and saves them all through Fun.TurnoLavadoAceite. There is no Try
    ''' here, so any exception goes up to BtnRegistrar's Catch, which shows it and closes the
    ''' connection.
    ''' </summary>
    Public Sub TurnoLavAce()
        Dim idEmpleadoLav As Integer = CmbEmpleadoLav.SelectedValue
        Reg.FechaTurno = DTMFIngreso.Value
        Reg.IdEmpleado = idEmpleadoLav
        Reg.IdVehiculo = IdVehiculo
        Reg.Descripcion = TxtObservacion.Text
        Reg.Lavada = Val(TxtLavada.Valor)
        Reg.Brillada = Val(TxtBrillada.Valor)
        Reg.Grafitada = Val(TxtGrafitada.Valor)
        Reg.Motor = Val(TxtMotor.Valor)
        Reg.Full = Val(TxtFull.Valor)
        Reg.Observacion = TxtDetalleLavada.Text
        Dim idMecanico As Integer = CmbEmpleadoMec.SelectedValue
        ' Fc is assigned from TxtFrecuencia before SumarFecha is called, and Fechas is copied into
        ' Reg.Pcambio only after that call. Reg.Frecuencia is parsed from the same box, so it
        ' holds the same number as Fc.
        Fc = Val(TxtFrecuencia.Text)
        SumarFecha()
        Reg.Frecuencia = Val(TxtFrecuencia.Text)
        Reg.Costo = Val(TxtCostoCambioAce.Valor)
        Reg.IdEmpleadoAce = idMecanico
        Reg.Pcambio = Fechas

        ' On success it runs the same refresh sequence as TurnoLav, again with ContarVehiculos
        ' before VentasDia.
        If Fun.TurnoLavadoAceite(Reg) = True Then
            MostrarVehiculos()
            LimpiarForm(Me.Controls)
            Inicio()
            ContarVehiculos()
            VentasDia()
            TxtPlaca.Select()
        End If

    End Sub

    ''' <summary>
    ''' The conditions are joined with Or, so every one of them is evaluated. A failed
    ''' ValidateChildren, an empty plate, brand or owner, a wash price of 0, or no washer chosen
    ''' stops here with an information message. Otherwise it does four steps in order: reject a
    ''' duplicate pending turn, insert the vehicle if it is new, fetch its id, and save the turn
    ''' with or without an oil change.
    ''' </summary>
    Private Sub BtnRegistrar_Click(sender As Object, e As EventArgs) Handles BtnRegistrar.Click
        If ValidateChildren() = False Or TxtPlaca.Text = "" Or TxtMarca.Text = "" Or TxtPropietario.Text = "" Or TxtLavada.Valor = 0 Or CmbEmpleadoLav.Text = "" Then

            MessageBox.Show("Debe rellenar los campos obligatorios", "Crear Turno", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Enlace()
            Try
                ' Fecha3 is the entry picker's day as a short date string. The duplicate query
                ' compares it to CAST(T.Fecha AS DATE), so only turns on that day are matched.
                Fecha3 = Format(DTMFIngreso.Value.ToShortDateString, "Short Date")
                Placa = TxtPlaca.Text
                Dim Sq As String = "SELECT T.Id_Turno  No, T.Fecha FECHA,tIv.DESCRIPCION AS TIPO, PLACA, MARCA, PROPIETARIO from VEHICULO" & vbTab & "V
                    INNER Join TURNOVEHICULO TV
                    On TV.Id_Vehiculo=V.Id_Vehiculo
                    INNER Join TURNO T
                    On T.Id_Turno=TV.Id_TTurno
                    INNER Join TIPOVEHICULO TIV
                    On TIV.ID_TVEHICULO=V.ID_TIPO_VEHICULO
                    WHERE CAST(T.Fecha As Date) =@Fecha And v.Placa=@Placa And t.Estado='Pendiente'"
                Dim Conv As SqlDataAdapter = New SqlDataAdapter(Sq, Conexion)
                Conv.SelectCommand.CommandType = CommandType.Text
                Conv.SelectCommand.Parameters.AddWithValue("@Fecha", Fecha3)
                Conv.SelectCommand.Parameters.AddWithValue("@Placa", Placa)
                Dim tabla As DataTable = New DataTable
                Conv.Fill(tabla)
                ' Example: a plate registered earlier the same day whose turn is still 'Pendiente'
                ' returns a row, so the user is warned, the form is cleared and nothing is saved.
                ' A turn already marked 'Finalizado' that day returns no row and does not block a
                ' new one.
                If tabla.Rows.Count > 0 Then
                    MsgBox("Este Vehiculo tiene un servicio pendiente", vbCritical, "Resgitro de servicio")
                    LimpiarForm(Me.Controls)
                    Inicio()
                Else


                    ' FechaCorta is stored as the vehicle's Fecha. FechaCorta2 is the day
                    ' MostrarVehiculos, ContarVehiculos and VentasDia work on.
                    FechaCorta = Format(DTMFIngreso.Value.ToShortDateString, "Short Date")


                    FechaCorta2 = Format(DTMFServicio.Value.ToShortDateString, "Short Date")
                    ' TxtTipoVehiculo is visible only after Vehiculoexiste found the plate; otherwise
                    ' the type is the one chosen in CmbTipoVehiculos. Its id is looked up into
                    ' IdtVehiculo, and only a vehicle not found is inserted with it.
                    Comando = New SqlCommand(SqlIdTipoVehiculo & "@Descripcion", Conexion)
                    ' SQL Server's = comparison ignores trailing spaces, so the appended space
                    ' does not change which type matches. If no type matches, IdtVehiculo keeps
                    ' its previous value.
                    Comando.Parameters.AddWithValue("@Descripcion", If(TxtTipoVehiculo.Visible, TxtTipoVehiculo.Text, CmbTipoVehiculos.Text) & " ")
                    Respuesta = Comando.ExecuteReader
                    While Respuesta.Read
                        IdtVehiculo = Respuesta.Item("Id_tVehiculo")
                    End While
                    Respuesta.Close()
                    ' A visible TxtTipoVehiculo means Vehiculoexiste found the plate, so only
                    ' unknown plates are inserted. An existing vehicle's stored brand, owner and
                    ' notes are left unchanged even if they were edited on the form.
                    If TxtTipoVehiculo.Visible = False Then
                        Reg.Placa = TxtPlaca.Text.ToUpper
                        Reg.Marca = TxtMarca.Text.ToUpper
                        Reg.Propietario = TxtPropietario.Text.ToUpper
                        Reg.IdTipoVehiculo = IdtVehiculo
                        Reg.Fecha = FechaCorta
                        Reg.Descripcion = TxtObservacion.Text.ToUpper


                        Fun.IngresarVehiculo(Reg)

                    End If

                    ' SacarIDV runs after any insert so that a newly inserted plate is also found.
                    ' Its id then reaches TurnoLav or TurnoLavAce through IdVehiculo.
                    SacarIDV() 'Con esta funcion sacamos el ID del vehiculo

                    If CbCambioAceite.CheckState = CheckState.Checked Then

                        TurnoLavAce()
                    Else
                        TurnoLav()
                    End If

                End If

            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                ' This runs on every outcome, including the case where SacarIDV already closed the
                ' connection. Closing an already closed SqlConnection has no effect.
                Conexion.Close()
                Estado = "Desconectado"
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Counts finished turns on FechaCorta2 by vehicle type id 1 to 4 into four boxes, plus a total
    ''' of all finished turns that day. The total has no type filter, so it exceeds the sum of the
    ''' four when other type ids exist. Pending turns are never counted. A COUNT without GROUP BY
    ''' always returns exactly one row, so Rows(0)(0) is always present and is 0 on a day with no
    ''' finished turns.
    ''' </summary>
    Public Sub ContarVehiculos()
        Enlace()

        Try
            Dim SqlMoto As String = "select count(id_tturno)  as N_Polizas from turnovehiculo TV
                inner join turno T
                on t.id_turno= tv.id_tturno
                inner join vehiculo V
                on v.id_vehiculo=tv.id_vehiculo
                where cast(t.fecha as date)='" & FechaCorta2 & "' and v.id_tipo_vehiculo=1 and t.estado='Finalizado'"
            Dim SqlMCarro, SqlAutomovil, SqlCami, SqlTotal As String
            Dim AdaMoto As SqlDataAdapter = New SqlDataAdapter(SqlMoto, Conexion)
            AdaMoto.SelectCommand.CommandType = CommandType.Text
            Dim TablaMoto As DataTable = New DataTable
            AdaMoto.Fill(TablaMoto)
            TxtMoto.Text = TablaMoto.Rows(0)(0)

            SqlMCarro = "select count(id_tturno)  as N_Polizas from turnovehiculo TV
                inner join turno T
                on t.id_turno= tv.id_tturno
                inner join vehiculo V
                on v.id_vehiculo=tv.id_vehiculo
                where cast(t.fecha as date)='" & FechaCorta2 & "' and v.id_tipo_vehiculo=2 and t.estado='Finalizado'"
            Dim AdaMCarro As SqlDataAdapter = New SqlDataAdapter(SqlMCarro, Conexion)
            AdaMCarro.SelectCommand.CommandType = CommandType.Text
            Dim TablaMCarro As DataTable = New DataTable
            AdaMCarro.Fill(TablaMCarro)
            TxtMCarro.Text = TablaMCarro.Rows(0)(0)

            SqlAutomovil = "select count(id_tturno)  as N_Polizas from turnovehiculo TV
                inner join turno T
                on t.id_turno= tv.id_tturno
                inner join vehiculo V
                on v.id_vehiculo=tv.id_vehiculo
                where cast(t.fecha as date)='" & FechaCorta2 & "' and v.id_tipo_vehiculo=3 and t.estado='Finalizado'"
            Dim AdaAutomovil As SqlDataAdapter = New SqlDataAdapter(SqlAutomovil, Conexion)
            AdaAutomovil.SelectCommand.CommandType = CommandType.Text
            Dim TablaAutomovil As DataTable = New DataTable
            AdaAutomovil.Fill(TablaAutomovil)
            TxtAutomovil.Text = TablaAutomovil.Rows(0)(0)

            SqlCami = "select count(id_tturno)  as N_Polizas from turnovehiculo TV
                inner join turno T
                on t.id_turno= tv.id_tturno
                inner join vehiculo V
                on v.id_vehiculo=tv.id_vehiculo
                where cast(t.fecha as date)='" & FechaCorta2 & "' and v.id_tipo_vehiculo=4 and t.estado='Finalizado'"
            Dim AdaCami As SqlDataAdapter = New SqlDataAdapter(SqlCami, Conexion)
            AdaCami.SelectCommand.CommandType = CommandType.Text
            Dim TablaCami As DataTable = New DataTable
            AdaCami.Fill(TablaCami)
            TxtCami.Text = TablaCami.Rows(0)(0)

            SqlTotal = "select count(id_tturno)  as N_Polizas from turnovehiculo TV
                inner join turno T
                on t.id_turno= tv.id_tturno
                inner join vehiculo V
                on v.id_vehiculo=tv.id_vehiculo
                where cast(t.fecha as date)='" & FechaCorta2 & "' and t.estado='Finalizado' "
            Dim AdaTotal As SqlDataAdapter = New SqlDataAdapter(SqlTotal, Conexion)
            AdaTotal.SelectCommand.CommandType = CommandType.Text
            Dim TablaTotal As DataTable = New DataTable
            AdaTotal.Fill(TablaTotal)
            ' Example: 2 of type 1, 0 of type 2, 3 of type 3 and 1 of type 4, with no other types
            ' that day, gives a total of 6.
            TxtTotalVehiculos.Text = TablaTotal.Rows(0)(0)

            ' Runs after every count refresh, keeping the status box read-only.
            TxtEstado.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Reads the status of the grid row last clicked, matched by IdTurno, plate Placa and day
    ''' FechaCorta2. The result goes into TxtEstado and the shared EstadoServicioVehiculo, which
    ''' Botonservicio reads. If no row matches, Rows(0) throws, the message is shown, and both
    ''' values keep what they held before.
    ''' </summary>
    Private Sub EstadoServicio()

        Enlace()
        Try
            Dim Sql As String = "select estado from TURNO T
                    inner join TURNOVEHICULO tv
                    on tv.Id_TTurno=t.Id_Turno
                    inner join VEHICULO v
                    on v.Id_Vehiculo=tv.Id_Vehiculo
                    where v.Placa=@Placa  and cast(t.fecha as date) ='" & FechaCorta2 & "' and T.Id_Turno=@Turno "
            Dim Conv As SqlDataAdapter = New SqlDataAdapter(Sql, Conexion)
            Conv.SelectCommand.CommandType = CommandType.Text
            Conv.SelectCommand.Parameters.AddWithValue("@Placa", Placa)
            Conv.SelectCommand.Parameters.AddWithValue("@Turno", IdTurno)
            Dim tabla As DataTable = New DataTable
            Conv.Fill(tabla)
            TxtEstado.Text = tabla.Rows(0)(0)
            EstadoServicioVehiculo = TxtEstado.Text
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the plate box loses focus. On a match, it fills brand, owner, notes and the type
    ''' text, and swaps the type combo for TxtTipoVehiculo. BtnRegistrar later reads that visibility
    ''' to decide whether to insert the vehicle. With no match, it clears brand and owner and shows
    ''' a refilled type combo; TxtObservacion is left as it was. If several rows match, the last one
    ''' read fills the boxes.
    ''' </summary>
    Private Sub Vehiculoexiste()
        Enlace()
        ' Avanzar starts at 0 and becomes 1 only if the reader returns at least one row.
        Dim Avanzar As Integer

        Try
            Comando = New SqlCommand("select Marca,Propietario,TV.Descripcion ,Observacion from VEHICULO V
                                     inner join TipoVehiculo TV
                                     on tv.Id_Tvehiculo=V.Id_Tipo_Vehiculo where placa=@Placa", Conexion)
            Comando.Parameters.AddWithValue("@Placa", TxtPlaca.Text.ToUpper)
            Respuesta = Comando.ExecuteReader
            While Respuesta.Read
                TxtMarca.Text = Respuesta.Item("Marca")
                TxtPropietario.Text = Respuesta.Item("Propietario")
                TxtObservacion.Text = Respuesta.Item("Observacion")
                TxtTipoVehiculo.Text = Respuesta.Item("descripcion")
                Avanzar = 1
            End While


            ' The found layout is set before Avanzar is checked. The Else branch switches back to
            ' the combo when nothing was read.
            CmbTipoVehiculos.Visible = False
            TxtTipoVehiculo.Visible = True
            Respuesta.Close()

            If Avanzar = 1 Then

            Else
                TxtMarca.Text = ""
                TxtPropietario.Text = ""
                TxtTipoVehiculo.Visible = False
                CmbTipoVehiculos.Visible = True
                ' The combo's items are cleared before Llenarcombox refills it, each time an
                ' unknown plate is entered.
                CmbTipoVehiculos.Items.Clear()

                Llenarcombox(CmbTipoVehiculos)

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Computes the day's sales for FechaCorta2. It adds the costs of finished oil changes to the
    ''' five price parts of finished wash turns, treating NULL parts as 0. The two sums come from a
    ''' UNION ALL, and the outer SUM adds them. Example: one oil change of 40000 plus one wash with
    ''' lavada 15000 and brillado 5000 gives 60000, which FormatCurrency shows in the regional
    ''' currency format.
    ''' </summary>
    Private Sub VentasDia()

        Enlace()
        Try
            ' The four per-type counts shown here come from ContarVehiculos, so ContarVehiculos
            ' must run before this method. When all four are zero, the query is skipped and the
            ' day's sales show as zero.
            If Val(TxtMoto.Text) > 0 Or Val(TxtMCarro.Text) > 0 Or Val(TxtAutomovil.Text) > 0 Or Val(TxtCami.Text) > 0 Then
                Dim Sql As String = "select Sum(total) from(
                    select sum(coalesce(costo,0)) as total  from DETALLESERVICIOACE dsa
                    inner join EmpleadoAceite ea
                    on ea.Id_ServicioAce=dsa.Id_Servicio
                    inner join VEHICULO v
                    on v.Id_Vehiculo=ea.Id_Vehiculo
                    where cast(dsa.fecha as date)='" & FechaCorta2 & "' and dsa.estado='Finalizado'
                    union all
                    select  sum(coalesce(lavada,0)+coalesce(brillado,0)+coalesce(Grafitado,0)+coalesce(Motor,0)+coalesce([full],0)) as total from DETALLESERVICIOLAV DS 
                    INNER JOIN TURNOVEHICULO TV
                    ON TV.Id_ServicioLav=DS.Id_Servicio
                    INNER JOIN TURNO T
                    ON T.Id_Turno=TV.Id_TTurno 
					inner join VEHICULO v
					on v.Id_Vehiculo=tv.Id_Vehiculo
					where CAST(T.Fecha AS DATE)='" & FechaCorta2 & "' and t.estado='Finalizado')total"


                Dim Conv As SqlDataAdapter = New SqlDataAdapter(Sql, Conexion)
                Conv.SelectCommand.CommandType = CommandType.Text
                Dim tabla As DataTable = New DataTable
                Conv.Fill(tabla)
                TxtVentaDia.Text = FormatCurrency(tabla.Rows(0)(0))
            Else
                TxtVentaDia.Text = FormatCurrency(0)
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try
    End Sub

    ''' <summary>
    ''' A picked value later than the current date and time is ignored. In that case FechaCorta2 and
    ''' everything on screen stay on the previous day.
    ''' </summary>
    Private Sub DTMFServicio_ValueChanged(sender As Object, e As EventArgs) Handles DTMFServicio.ValueChanged
        If DTMFServicio.Value > Date.Now Then

        Else
            FechaCorta2 = Format(DTMFServicio.Value.ToShortDateString, "Short Date")
            MostrarVehiculos()
            ' The status shown belonged to a row of the previous day's grid, so it is cleared when
            ' the day changes.
            TxtEstado.Text = ""
            EstadoServicioVehiculo = ""
            ' ContarVehiculos fills the per-type counts that VentasDia checks, so these two calls
            ' must stay in this order.
            ContarVehiculos()
            VentasDia()
        End If

    End Sub

    ''' <summary>
    ''' Uppercases each typed character of the plate. KeyPress fires only for typed keys, so pasted
    ''' text keeps its case, and BtnRegistrar and Vehiculoexiste apply ToUpper again for that
    ''' reason.
    ''' </summary>
    Private Sub TxtPlaca_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPlaca.KeyPress
        e.KeyChar = Char.ToUpper(e.KeyChar)

    End Sub

    Private Sub TxtMarca_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMarca.KeyPress
        e.KeyChar = Char.ToUpper(e.KeyChar)

    End Sub

    Private Sub TxtObservacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtObservacion.KeyPress
        e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Sub TxtPropietario_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPropietario.KeyPress
        e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Sub TxtDetallelavada_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDetalleLavada.KeyPress
        e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Forcing Checked back to True keeps the wash box from ever staying unchecked, since every
    ''' turn includes a wash priced above 0. Assigning the value it already has does not raise
    ''' CheckedChanged again, so this does not loop.
    ''' </summary>
    Private Sub CBLavada_CheckedChanged(sender As Object, e As EventArgs) Handles CbLavada.CheckedChanged
        CbLavada.Checked = True
    End Sub

    ''' <summary>
    ''' Each extra-service checkbox reruns Bloquear so its price box is enabled or disabled to
    ''' match.
    ''' </summary>
    Private Sub CBBrillada_CheckedChanged(sender As Object, e As EventArgs) Handles CbBrillada.CheckedChanged
        Bloquear()
    End Sub

    Private Sub CBGrafitada_CheckedChanged(sender As Object, e As EventArgs) Handles CbGrafitada.CheckedChanged
        Bloquear()
    End Sub

    Private Sub CBMotor_CheckedChanged(sender As Object, e As EventArgs) Handles CbMotor.CheckedChanged
        Bloquear()
    End Sub

    Private Sub CBFull_CheckedChanged(sender As Object, e As EventArgs) Handles CbFull.CheckedChanged
        Bloquear()
    End Sub

    Private Sub CBCambioAceite_CheckedChanged(sender As Object, e As EventArgs) Handles CbCambioAceite.CheckedChanged
        Bloquear()
    End Sub

    ''' <summary>
    ''' Reads the turn id from hidden column 0 and the plate from column 3 of the current row.
    ''' EstadoServicio must run before Botonservicio because it sets the EstadoServicioVehiculo that
    ''' Botonservicio tests.
    ''' </summary>
    Private Sub DGV_Vehiculos_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Vehiculos.CellContentClick
        Placa = DGV_Vehiculos.CurrentRow.Cells(3).Value
        IdTurno = DGV_Vehiculos.CurrentRow.Cells(0).Value
        EstadoServicio()
        Botonservicio()

    End Sub

    ''' <summary>
    ''' Modify, cancel and finish are enabled only for a 'Pendiente' turn. The last branch is
    ''' reached only when the status is a value other than empty, 'Finalizado' or 'Pendiente' and
    ''' the grid is empty. Such a status with rows present leaves the buttons as they were.
    ''' </summary>
    Public Sub Botonservicio()
        If EstadoServicioVehiculo = "" Then
            BtnModificar.Enabled = False
            BtnCancelar2.Enabled = False
            BtnFinalizar.Enabled = False

        ElseIf EstadoServicioVehiculo = "Finalizado" Then
            BtnModificar.Enabled = False
            BtnCancelar2.Enabled = False
            BtnFinalizar.Enabled = False
        ElseIf EstadoServicioVehiculo = "Pendiente" Then
            BtnModificar.Enabled = True
            BtnCancelar2.Enabled = True
            BtnFinalizar.Enabled = True
        ElseIf DGV_Vehiculos.Rows.Count = 0 Then
            BtnModificar.Enabled = False
            BtnCancelar2.Enabled = False
            BtnFinalizar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Both date strings are set first because every later query reads them. Next come the
    ''' checkbox-driven states and the four employee combos. Last are the grid, the counts and the
    ''' sales, with counts before sales because VentasDia depends on them.
    ''' </summary>
    Public Sub Cargar()
        FechaCorta = Format(DTMFIngreso.Value.ToShortDateString, "Short Date")
        FechaCorta2 = Format(DTMFServicio.Value.ToShortDateString, "Short Date")
        Bloquear()
        Inicio()
        Botonservicio()
        TxtTipoVehiculo.Visible = False
        CmbTipoVehiculos.Visible = True
        Llenarcombox(CmbTipoVehiculos)
        LlenarcomboEmpleado()
        LlenarcomboEmpleadoMeca()
        LlenarcomboEmpleado2()
        LlenarcomboEmpleadoMeca2()
        MostrarVehiculos()
        ContarVehiculos()
        VentasDia()

    End Sub

    ''' <summary>
    ''' Loads employees with Cargo=1 into CmbEmpleadoLav. SelectedIndex -1 leaves nothing selected
    ''' and Text empty until the user picks someone, which is what BtnRegistrar's empty check
    ''' detects. ValueMember makes SelectedValue the employee id that TurnoLav and TurnoLavAce
    ''' store.
    ''' </summary>
    Private Sub LlenarcomboEmpleado()
        Enlace()
        Try
            Dim consulta As String = "SELECT Id_empleado, P_nombre + ' '+ P_apellido  As nombre FROM empleado where Cargo=1"
            Dim ada As SqlDataAdapter = New SqlDataAdapter(consulta, Conexion)
            Dim dt As DataTable = New DataTable("empleado")

            ada.Fill(dt)
            With Me.CmbEmpleadoLav
                .Items.Add("")
                .DataSource = dt
                .DisplayMember = "nombre"
                .ValueMember = "id_empleado"
                .SelectedIndex = -1
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.ListItems
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same Cargo=1 query as LlenarcomboEmpleado, but for the separate CmbEmpLav combo.
    ''' </summary>
    Private Sub LlenarcomboEmpleado2()
        Enlace()
        Try
            Dim consulta As String = "SELECT Id_empleado, P_nombre + ' '+ P_apellido  As nombre FROM empleado where Cargo=1"
            Dim ada As SqlDataAdapter = New SqlDataAdapter(consulta, Conexion)
            Dim dt As DataTable = New DataTable("empleado")

            ada.Fill(dt)
            With Me.CmbEmpLav
                .Items.Add("")
                .DataSource = dt
                .DisplayMember = "nombre"
                .ValueMember = "id_empleado"
                .SelectedIndex = -1
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.ListItems
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Loads employees with Cargo=2 into CmbEmpleadoMec. TurnoLavAce reads that combo's
    ''' SelectedValue as the mechanic id.
    ''' </summary>
    Private Sub LlenarcomboEmpleadoMeca()
        Enlace()
        Try
            Dim consulta As String = "SELECT Id_empleado, P_nombre + ' '+ P_apellido  As nombre FROM empleado where Cargo=2"
            Dim ada As SqlDataAdapter = New SqlDataAdapter(consulta, Conexion)
            Dim dt As DataTable = New DataTable("empleado")

            ada.Fill(dt)
            With Me.CmbEmpleadoMec
                .Items.Add("")
                .DataSource = dt
                .DisplayMember = "nombre"
                .ValueMember = "id_empleado"
                .SelectedIndex = -1
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.ListItems
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same Cargo=2 query as LlenarcomboEmpleadoMeca, but for the separate CmbEmpleMec
    ''' combo.
    ''' </summary>
    Private Sub LlenarcomboEmpleadoMeca2()
        Enlace()
        Try
            Dim consulta As String = "SELECT Id_empleado, P_nombre + ' '+ P_apellido  As nombre FROM empleado where Cargo=2"
            Dim ada As SqlDataAdapter = New SqlDataAdapter(consulta, Conexion)
            Dim dt As DataTable = New DataTable("empleado")

            ada.Fill(dt)
            With Me.CmbEmpleMec
                .Items.Add("")
                .DataSource = dt
                .DisplayMember = "nombre"
                .ValueMember = "id_empleado"
                .SelectedIndex = -1
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .AutoCompleteSource = AutoCompleteSource.ListItems
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try

    End Sub

    ''' <summary>
    ''' Leaving the plate box triggers the lookup, so a known vehicle's data is already on the form
    ''' before Registrar is pressed.
    ''' </summary>
    Private Sub TxtPlaca_LostFocus(sender As Object, e As EventArgs) Handles TxtPlaca.LostFocus
        Vehiculoexiste()
    End Sub

End Class
