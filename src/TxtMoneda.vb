Imports System.Globalization
''' <summary>
''' Caja de texto para importes: Valor es la cantidad escrita en ella, y al salir de la caja se
''' muestra con Simbolo delante.
''' </summary>
Public Class TxtMoneda
    Inherits TextBox

    Public Property Simbolo As String = "$"

    Public Property Valor As Double
        Get
            Dim cantidad As Double
            Double.TryParse(Text.Replace(Simbolo, ""), NumberStyles.Number, CultureInfo.CurrentCulture, cantidad)
            Return cantidad
        End Get
        Set(value As Double)
            Text = If(value = 0, "", Simbolo & value.ToString("N0"))
        End Set
    End Property

    Protected Overrides Sub OnLeave(e As EventArgs)
        Valor = Valor
        MyBase.OnLeave(e)
    End Sub
End Class
