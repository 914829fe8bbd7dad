Imports System.Data.SqlClient
''' <summary>
''' Conexion a la base de datos Lavadero y datos que comparten los procedimientos del formulario.
''' </summary>
Module ModConexion
    ''' <summary>
    ''' One connection is built when the module is first used, from the Lavadero connection string,
    ''' and every procedure shares it. Each procedure opens it through Enlace and closes it in its
    ''' own Finally.
    ''' </summary>
    Public Conexion As New SqlConnection(ConfigurationManager.ConnectionStrings("Lavadero").ConnectionString)
    Public Comando As SqlCommand
    Public Respuesta As SqlDataReader
    Public Respuesta2 As SqlDataAdapter
    Public Estado As String = "Desconectado"

    Public FechaCorta, FechaCorta2, Fecha3 As String
    Public IdVehiculo, IdtVehiculo, IdTurno As Integer
    Public EstadoServicioVehiculo As String = ""
    ' Fc: meses hasta el proximo cambio de aceite; Fechas: fecha de ese cambio.
    Public Fc As Integer
    Public Fechas As Date

    Public Sub Enlace()
        ' Opens only when the connection is not already open, so a call made while it is open
        ' reuses it.
        If Conexion.State <> ConnectionState.Open Then
            Conexion.Open()
            Estado = "Conectado"
        End If
    End Sub

    Public Sub SumarFecha()
        ' AddMonths clamps to the end of the month: with Fc = 1 on 31 January, the result is the
        ' last day of February.
        Fechas = Today.AddMonths(Fc)
    End Sub

    ''' <summary>
    ''' Visits only the direct children of the given collection; controls inside a panel or group
    ''' box are left unchanged.
    ''' </summary>
    Public Sub LimpiarForm(controles As Control.ControlCollection)
        For Each control As Control In controles
            If TypeOf control Is TextBox Then
                control.Text = ""
            ElseIf TypeOf control Is ComboBox Then
                CType(control, ComboBox).SelectedIndex = -1
            ElseIf TypeOf control Is CheckBox Then
                CType(control, CheckBox).Checked = False
            End If
        Next
    End Sub

    Public Sub Llenarcombox(combo As ComboBox)
        Enlace()
        Try
            ' Items are appended without clearing the list first, so a second call lists each type
            ' twice.
            Comando = New SqlCommand("SELECT Descripcion FROM TIPOVEHICULO ORDER BY Id_tVehiculo", Conexion)
            Respuesta = Comando.ExecuteReader
            While Respuesta.Read
                combo.Items.Add(Respuesta.Item("Descripcion"))
            End While
            Respuesta.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Conexion.Close()
            Estado = "Desconectado"
        End Try
    End Sub
End Module
