Imports System.Data.SqlClient
''' <summary>
''' Guarda en la base de datos los vehiculos y los turnos que registra el formulario.
''' </summary>
Public Class Funciones

    ''' <summary>
    ''' Inserts one VEHICULO row from Reg on the shared Conexion that Enlace opens. An error is
    ''' shown in a message box and not rethrown, so the method returns normally either way. The
    ''' Finally block closes the connection and sets Estado back to Desconectado in both cases.
    ''' </summary>
    Public Sub IngresarVehiculo(Reg As Propiedades)
        Enlace()
        Try
            Comando = New SqlCommand("INSERT INTO VEHICULO (Placa, Marca, Propietario, Id_Tipo_Vehiculo, Fecha, Observacion)
                VALUES (@Placa, @Marca, @Propietario, @Tipo, @Fecha, @Observacion)", Conexion)
            With Comando.Parameters
                .AddWithValue("@Placa", Reg.Placa)
                .AddWithValue("@Marca", Reg.Marca)
                .AddWithValue("@Propietario", Reg.Propietario)
                .AddWithValue("@Tipo", Reg.IdTipoVehiculo)
                ' This is bound as SqlDbType.Date rather than through AddWithValue, so only the
                ' date part of Reg.Fecha reaches the column: a value at 14:30 is stored as that
                ' day.
                .Add("@Fecha", SqlDbType.Date).Value = Reg.Fecha
                ' Reg.Descripcion fills the vehicle's Observacion here and the turn's Descripcion
                ' in TurnoLavado.
                .AddWithValue("@Observacion", Reg.Descripcion)
            End With
            Comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try
    End Sub

    ''' <summary>
    ''' Guarda un turno Pendiente con el detalle de la lavada. Devuelve True cuando queda guardado.
    ''' </summary>
    Public Function TurnoLavado(Reg As Propiedades) As Boolean
        ' Runs three inserts in a fixed order on one open connection: TURNO, then
        ' DETALLESERVICIOLAV, then the TURNOVEHICULO row that links both new ids to
        ' Reg.IdVehiculo. Reg.IdVehiculo must already hold the vehicle's id. No transaction wraps
        ' them, so a failure in a later insert leaves the earlier rows in place while the function
        ' returns False.
        Enlace()
        Try
            ' The state is always written as the literal Pendiente; nothing in Reg sets it.
            Comando = New SqlCommand("INSERT INTO TURNO (Fecha, Estado, Id_Empleado, Descripcion)
                VALUES (@Fecha, 'Pendiente', @Empleado, @Descripcion); SELECT SCOPE_IDENTITY()", Conexion)
            Comando.Parameters.AddWithValue("@Fecha", Reg.FechaTurno)
            Comando.Parameters.AddWithValue("@Empleado", Reg.IdEmpleado)
            Comando.Parameters.AddWithValue("@Descripcion", Reg.Descripcion)
            ' SCOPE_IDENTITY comes back as a Decimal and is converted implicitly, so 17D becomes
            ' 17. It is the id of the row inserted by the same batch.
            Dim idTurno As Integer = Comando.ExecuteScalar

            Comando = New SqlCommand("INSERT INTO DETALLESERVICIOLAV (Lavada, Brillado, Grafitado, Motor, [Full], Detalle)
                VALUES (@Lavada, @Brillado, @Grafitado, @Motor, @Full, @Detalle); SELECT SCOPE_IDENTITY()", Conexion)
            With Comando.Parameters
                .AddWithValue("@Lavada", Reg.Lavada)
                .AddWithValue("@Brillado", Reg.Brillada)
                .AddWithValue("@Grafitado", Reg.Grafitada)
                .AddWithValue("@Motor", Reg.Motor)
                .AddWithValue("@Full", Reg.Full)
                ' The wash detail text comes from Reg.Observacion, not from Descripcion.
                .AddWithValue("@Detalle", Reg.Observacion)
            End With
            Dim idServicio As Integer = Comando.ExecuteScalar

            Comando = New SqlCommand("INSERT INTO TURNOVEHICULO (Id_TTurno, Id_Vehiculo, Id_ServicioLav)
                VALUES (@Turno, @Vehiculo, @Servicio)", Conexion)
            Comando.Parameters.AddWithValue("@Turno", idTurno)
            Comando.Parameters.AddWithValue("@Vehiculo", Reg.IdVehiculo)
            Comando.Parameters.AddWithValue("@Servicio", idServicio)
            Comando.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try
    End Function

    ''' <summary>
    ''' Guarda el turno de lavado y el cambio de aceite con su mecanico. Devuelve True cuando los
    ''' dos quedan guardados.
    ''' </summary>
    Public Function TurnoLavadoAceite(Reg As Propiedades) As Boolean
        ' TurnoLavado closes the connection in its Finally, which is why Enlace runs again here. A
        ' failed wash turn returns False before any oil row is written. A failure below also
        ' returns False, but by then the wash turn is already saved.
        If TurnoLavado(Reg) = False Then Return False
        Enlace()
        Try
            Comando = New SqlCommand("INSERT INTO DETALLESERVICIOACE (Costo, Frecuencia, PCambio, Fecha, Estado)
                VALUES (@Costo, @Frecuencia, @Pcambio, @Fecha, 'Pendiente'); SELECT SCOPE_IDENTITY()", Conexion)
            With Comando.Parameters
                .AddWithValue("@Costo", Reg.Costo)
                .AddWithValue("@Frecuencia", Reg.Frecuencia)
                .Add("@Pcambio", SqlDbType.Date).Value = Reg.Pcambio
                .AddWithValue("@Fecha", Reg.FechaTurno)
            End With
            Dim idServicio As Integer = Comando.ExecuteScalar

            Comando = New SqlCommand("INSERT INTO EmpleadoAceite (Id_ServicioAce, Id_Empleado, Id_Vehiculo)
                VALUES (@Servicio, @Empleado, @Vehiculo)", Conexion)
            Comando.Parameters.AddWithValue("@Servicio", idServicio)
            ' The mechanic comes from IdEmpleadoAce, which is kept apart from the washer in
            ' IdEmpleado.
            Comando.Parameters.AddWithValue("@Empleado", Reg.IdEmpleadoAce)
            Comando.Parameters.AddWithValue("@Vehiculo", Reg.IdVehiculo)
            Comando.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try
    End Function
End Class
