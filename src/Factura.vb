''' <summary>
''' The voucher that a fiscal printer issued, as the forms record it in CompAfip.
''' </summary>
Public Class Factura
    Public PuntoVentas As String
    Public NumeroComprobante As String
    Public TipoComprobante As String
    Public NumDocumento As String
    Public CodDocumento As String
    Public ApellidoyNombre As String
    Public TotalFinal As String
End Class
