Imports System.IO

Namespace Global.FiscalPrinterLib
    Public Enum ModelosDeImpresoras
        MODELO_P441
    End Enum

    Public Enum TiposDeTransporte
        PUERTO_SERIE
    End Enum

    Public Enum TiposDeDocumento
        TIPO_DNI
    End Enum

    Public Enum TiposDeResponsabilidades
        CONSUMIDOR_FINAL
    End Enum

    Public Enum DocumentosNoFiscales
        TICKET_NOTA_CREDITO_B
    End Enum

    Public Enum TiposDeDescuentos
        DESCUENTO_RECARGO
    End Enum

    ''' <summary>
    ''' Stand-in for FiscalPrinterLib.HASAR, the driver of Hasar 1st generation fiscal printers on a serial port,
    ''' compiled into DrateZo.exe off Windows. Only the members that the code calls (CierreZ, BuscarVentas).
    ''' The printer numbers its documents (each type on its own, the Z and X reports too) and appends each one
    ''' to the fiscal journal: the file named by the environment variable DRATEZO_FISCAL, else fiscal.txt in the
    ''' current directory. A document starts with the line "HASAR &lt;type&gt; &lt;number&gt; puerto=&lt;port&gt;
    ''' &lt;date and time&gt;", its lines follow, indented. An empty port names no device: AutodetectarControlador
    ''' then fails, and so does every command while no printer has been found.
    ''' </summary>
    Public Class HASAR
        Public Property Modelo As ModelosDeImpresoras
        Public Property Transporte As TiposDeTransporte
        Public Property Puerto As String
        Public Property Baudios As Integer
        Private Encontrado As Boolean
        Private Abierto As Boolean
        Private Numero As Integer
        Private ReadOnly Textos As New SortedDictionary(Of Integer, String)
        Private Cliente As String

        ''' <summary>Numbered text lines, printed with the next document.</summary>
        Default Public Property Item(linea As Integer) As String
            Get
                Return If(Textos.ContainsKey(linea), Textos(linea), "")
            End Get
            Set(value As String)
                Textos(linea) = value
            End Set
        End Property

        Public Property FechaHoraFiscal As Date

        Public Sub AutodetectarControlador()
            If Puerto = "" Then Throw New IOException("No hay impresora fiscal en el puerto")
            Encontrado = True
        End Sub

        Public Sub ReporteZ()
            Conectado()
            Abrir("Z")
        End Sub

        Public Sub ReporteX()
            Conectado()
            Abrir("X")
        End Sub

        Public Sub DatosCliente(nombre As String, documento As String, tipoDocumento As TiposDeDocumento, responsabilidad As TiposDeResponsabilidades, domicilio As String)
            Conectado()
            Cliente = String.Join("|", nombre, documento, tipoDocumento, responsabilidad, domicilio)
        End Sub

        Public Sub AbrirDNFH(tipo As DocumentosNoFiscales)
            Conectado()
            Numero = Abrir(tipo.ToString())
            If Cliente <> "" Then Anotar("  cliente " & Cliente)
            For Each T In Textos
                Anotar("  texto " & T.Key & " " & T.Value)
            Next
            Abierto = True
        End Sub

        Public Sub ImprimirItem(descripcion As String, cantidad As String, precio As String, iva As Integer)
            Linea("item", descripcion, cantidad, precio, iva)
        End Sub

        Public Sub DevolucionDescuento(descripcion As String, monto As String, iva As Integer, impuestos As Integer, descuento As Boolean, tipo As TiposDeDescuentos)
            Linea("descuento", descripcion, monto, iva, impuestos, descuento, tipo)
        End Sub

        Public Sub ImprimirPago(descripcion As String, monto As String, Optional texto As String = "", Optional display As String = "")
            Linea("pago", descripcion, monto, texto, display)
        End Sub

        Public Sub CerrarDNFH(copias As Integer, ByRef numeroComprobante As Integer)
            Linea("cierre", copias)
            Abierto = False
            Cliente = ""
            Textos.Clear()
            numeroComprobante = Numero
        End Sub

        Private Sub Conectado()
            If Not Encontrado Then Throw New IOException("No hay impresora fiscal en el puerto")
        End Sub

        Private Sub Linea(Tipo As String, ParamArray Campos As Object())
            Conectado()
            If Not Abierto Then Throw New InvalidOperationException("No hay un documento abierto")
            Anotar("  " & Tipo & " " & String.Join("|", Campos))
        End Sub

        Private Function Abrir(Tipo As String) As Integer
            If Abierto Then Throw New InvalidOperationException("Hay un documento abierto")
            Return Numerar("HASAR " & Tipo & " ", "puerto=" & Puerto)
        End Function

    End Class
End Namespace
