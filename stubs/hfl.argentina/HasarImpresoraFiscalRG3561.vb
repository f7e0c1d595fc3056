Imports System.IO

Namespace Global.hfl.argentina
    ''' <summary>
    ''' Stand-in for hfl.argentina.HasarImpresoraFiscalRG3561, the driver of Hasar 2nd generation fiscal printers
    ''' reached over TCP/IP, compiled into DrateZo.exe off Windows. Only the members, nested types and enum members
    ''' that the code calls (CierreZ, BuscarVentas), spelled as it spells them. The printer numbers its documents
    ''' (each type on its own, the Z and X reports too) and appends each one to the fiscal journal: the file named
    ''' by the environment variable DRATEZO_FISCAL, else fiscal.txt in the current directory. A document starts with
    ''' the line "HasarImpresoraFiscalRG3561 &lt;type&gt; &lt;number&gt; ip=&lt;address&gt;:&lt;port&gt; &lt;date and
    ''' time&gt;", its lines follow, indented. An empty address names no device: conectar then fails, and so does
    ''' every command while not connected.
    ''' </summary>
    Public Class HasarImpresoraFiscalRG3561
        Public Enum TipoReporte
            REPORTE_Z
            REPORTE_X
        End Enum

        Public Enum TiposComprobante
            TICKET_NC
        End Enum

        Public Enum CondicionesIVA
            RESPONSABLE_INSCRIPTO
        End Enum

        Public Enum ModosDeMonto
            SIN_AJUSTE
        End Enum

        Public Enum ModosDeImpuestosInternos
            PRECIO_CON_INCLUIDOS
        End Enum

        Public Enum ModosDeDisplay
            PRECIO_UNITARIO
        End Enum

        Public Enum ModosDePrecio
            BASE
        End Enum

        Public Enum UnidadesMedida
            U
        End Enum

        Public Enum TiposDeAjustes
            COMPARATIVO_DEBE
            COMPARATIVO_HABER
        End Enum

        Public Enum ModosDePago
            PRECIO_BASE
        End Enum

        Public Enum TiposPago
            EFECTIVO
            TARJETA_CREDITO
            TARJETA_DEBITO
            SIN_CLASIFICASR
        End Enum

        Public Class RespuestaConsultarVersion
        End Class

        Public Class RespuestaCerrarJornadaFiscal
            Public Z As CerrarJornadaFiscalZ
            Public X As CerrarJornadaFiscalX
        End Class

        Public Class CerrarJornadaFiscalZ
        End Class

        Public Class CerrarJornadaFiscalX
        End Class

        Public Class RespuestaAbrirDocumento
            Private ReadOnly Numero As Integer

            Friend Sub New(Numero As Integer)
                Me.Numero = Numero
            End Sub

            Public Function getNumeroComprobante() As Integer
                Return Numero
            End Function
        End Class

        Public Class RespuestaImprimirItem
        End Class

        Public Class RespuestaImprimirPago
        End Class

        Public Class RespuestaConsultarSubtotal
        End Class

        Public Class RespuestaCerrarDocumento
        End Class

        Private Direccion As String
        Private Abierto As Boolean
        Private Registro As String
        Private Espera As Integer
        Private EsperaLecturaEscritura As Integer

        ''' <summary>The name of the driver's own log file.</summary>
        Public Sub archivoRegistro(archivo As String)
            Registro = archivo
        End Sub

        Public Sub establecerTiempoDeEspera(milisegundos As Integer)
            Espera = milisegundos
        End Sub

        Public Sub establecerTiempoDeEsperaLecturaEscritura(milisegundos As Integer)
            EsperaLecturaEscritura = milisegundos
        End Sub

        Public Sub conectar(ip As String, puerto As Integer)
            Direccion = Nothing
            ' Only an empty address fails in this stub, and no socket is opened, so any other
            ' address, reachable or not, counts as connected; the real driver fails here when no
            ' printer answers at that address and port.
            If ip = "" Then Throw New IOException("No se pudo conectar con la impresora fiscal en '" & ip & "':" & puerto)
            Direccion = ip & ":" & puerto
        End Sub

        Public Function ConsultarVersion() As RespuestaConsultarVersion
            Conectado()
            Return New RespuestaConsultarVersion
        End Function

        Public Function CerrarJornadaFiscal(tipo As TipoReporte) As RespuestaCerrarJornadaFiscal
            Conectado()
            If tipo = TipoReporte.REPORTE_Z Then
                Abrir("Z")
                Return New RespuestaCerrarJornadaFiscal With {.Z = New CerrarJornadaFiscalZ}
            End If
            Abrir("X")
            Return New RespuestaCerrarJornadaFiscal With {.X = New CerrarJornadaFiscalX}
        End Function

        Public Function AbrirDocumento(tipo As TiposComprobante) As RespuestaAbrirDocumento
            Conectado()
            Dim Numero = Abrir(tipo.ToString())
            Abierto = True
            Return New RespuestaAbrirDocumento(Numero)
        End Function

        Public Function ImprimirItem(descripcion As String, cantidad As String, precio As String, condicionIVA As CondicionesIVA,
                                     alicuotaIVA As Integer, modoMonto As ModosDeMonto, modoImpuestos As ModosDeImpuestosInternos,
                                     impuestosInternos As Integer, modoDisplay As ModosDeDisplay, modoPrecio As ModosDePrecio,
                                     unidadReferencia As Integer, codigo As String, codigoInterno As String,
                                     unidad As UnidadesMedida) As RespuestaImprimirItem
            Linea("item", descripcion, cantidad, precio, condicionIVA, alicuotaIVA, modoMonto, modoImpuestos, impuestosInternos,
                  modoDisplay, modoPrecio, unidadReferencia, codigo, codigoInterno, unidad)
            Return New RespuestaImprimirItem
        End Function

        Public Sub ImprimirAjuste(descripcion As String, monto As Double, modoDisplay As ModosDeDisplay, modoPrecio As ModosDePrecio,
                                  codigo As String, tipo As TiposDeAjustes)
            Linea("ajuste", descripcion, monto, modoDisplay, modoPrecio, codigo, tipo)
        End Sub

        Public Function ImprimirPago(descripcion As String, monto As String, modoPago As ModosDePago, modoDisplay As ModosDeDisplay,
                                     descripcionAdicional As String, tipo As TiposPago) As RespuestaImprimirPago
            Linea("pago", descripcion, monto, modoPago, modoDisplay, descripcionAdicional, tipo)
            Return New RespuestaImprimirPago
        End Function

        Public Function ConsultarSubtotal() As RespuestaConsultarSubtotal
            Linea("subtotal")
            Return New RespuestaConsultarSubtotal
        End Function

        Public Function CerrarDocumento() As RespuestaCerrarDocumento
            Linea("cierre")
            Abierto = False
            Return New RespuestaCerrarDocumento
        End Function

        Private Sub Conectado()
            If Direccion Is Nothing Then Throw New IOException("No hay conexión con la impresora fiscal")
        End Sub

        Private Sub Linea(Tipo As String, ParamArray Campos As Object())
            Conectado()
            If Not Abierto Then Throw New InvalidOperationException("No hay un documento abierto")
            Anotar(("  " & Tipo & " " & String.Join("|", Campos)).TrimEnd())
        End Sub

        Private Function Abrir(Tipo As String) As Integer
            If Abierto Then Throw New InvalidOperationException("Hay un documento abierto")
            Return Numerar("HasarImpresoraFiscalRG3561 " & Tipo & " ", "ip=" & Direccion)
        End Function

    End Class

    Namespace Hasar_Funcs
        ''' <summary>Stand-in for hfl.argentina.Hasar_Funcs.AtributosDeTexto: the attributes of printed text.</summary>
        Public Class AtributosDeTexto
            Private Negrita, DobleAncho, Centrado, BorradoTexto As Boolean

            Public Sub setNegrita(valor As Boolean)
                Negrita = valor
            End Sub

            Public Sub setDobleAncho(valor As Boolean)
                DobleAncho = valor
            End Sub

            Public Sub setCentrado(valor As Boolean)
                Centrado = valor
            End Sub

            Public Sub setBorradoTexto(valor As Boolean)
                BorradoTexto = valor
            End Sub
        End Class
    End Namespace
End Namespace
