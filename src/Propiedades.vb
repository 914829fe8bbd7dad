''' <summary>
''' Datos de un vehiculo y de su turno que el formulario pasa a Funciones.
''' </summary>
Public Class Propiedades
    Public Property Placa As String
    Public Property Marca As String
    Public Property Propietario As String
    Public Property IdTipoVehiculo As Integer
    Public Property Fecha As Date
    Public Property Descripcion As String

    Public Property FechaTurno As Date
    Public Property IdEmpleado As Integer
    Public Property IdVehiculo As Integer
    Public Property Lavada As Double
    Public Property Brillada As Double
    Public Property Grafitada As Double
    Public Property Motor As Double
    Public Property Full As Double
    Public Property Observacion As String

    Public Property Frecuencia As Integer
    Public Property Costo As Double
    Public Property IdEmpleadoAce As Integer
    Public Property Pcambio As Date
End Class
