''' <summary>
''' A form that runs a fiscal day close as soon as it loads. It runs a Z close when Button1's text
''' is "Z" and an X close otherwise. Printer settings come from the first row of Parametros, and the
''' Impresora value picks one of four drivers: the FiscalNET EpsonTicket object, FiscalPrinterLib,
''' the hfl RG3561 library over IP, or the Declare functions bound to EpsonFiscalInterface.dll.
''' After a Z close, and depending on EnvioInfo, today's pagoventas and Caja rows are loaded through
''' DataGridView1, saved as xlsx files with ClosedXML and passed to Correo.EnviarCorreo2. g_lngPort
''' is shared with the Closed handler so that a serial port opened by the EPSON 1GEN path is closed
''' exactly once.
''' </summary>
Public Class CierreZ
    ''' <summary>
    ''' Handle returned by IF_OPEN on the EPSON 1GEN path. The code uses -1 to mean that no port is
    ''' open, and the Closed handler reads it to decide whether IF_CLOSE still has to run.
    ''' </summary>
    Public g_lngPort As Long
    ''' <summary>
    ''' Driver object used by the EPSON 1GEN path, and also read by ReportarError and Diagnostico
    ''' through its IF_ERROR1 and IF_ERROR2 values.
    ''' </summary>
    Public g_objIFiscal As New FiscalNET.EpsonTicket
    ''' <summary>
    ''' Driver for the HASAR 2GEN path. It is created together with the form and is only connected
    ''' inside Button1_Click, so one instance serves the single close run of this form.
    ''' </summary>
    Private WithEvents hasar As New hfl.argentina.HasarImpresoraFiscalRG3561
    Dim estilo As hfl.argentina.Hasar_Funcs.AtributosDeTexto = New hfl.argentina.Hasar_Funcs.AtributosDeTexto()
    Dim resp As hfl.argentina.HasarImpresoraFiscalRG3561.RespuestaConsultarVersion
    Dim pos As Long = 1
    ''' <summary>
    ''' Settings copied from the first Parametros row in CierreZ_Load. They are kept as strings, and
    ''' Puerto and Velocidad are converted implicitly wherever a driver property or function wants a
    ''' number.
    ''' </summary>
    Dim Impresora As String
    Dim IP As String
    Dim Puerto As String
    Dim Velocidad As String

    Private Const DOC_EN_PROGRESO = 1003
    Private Const SUBESTADOS = 1006
    Private Const JORNADA_FISCAL = 1007
    Private Const ESTADO_MEM_TRANSACCIONES = 1009
    Private Const ESTADO_MEM_FISCAL = 1011
    Private Const MODO_TECNICO = 1012
    Private Const ESTADO_CERTIFICADOS_DIGITALES = 1013
    Private Const MODO_FUNCIONAMIENTO_EQUIPO = 1015
    Private Const ESTADO_ESTACION_RECIBOS = 7001
    Private Const ESTADO_ESTACION_JOURNAL = 7003
    Private Const ESTADO_ESTACION_SLIP_SENSOR_VALIDACION = 7004
    Private Const ESTADO_ESTACION_SLIP_SENSOR_TOF = 7005
    Private Const ESTADO_ESTACION_SLIP_SENSOR_BOF = 7006
    Private Const ESTADO_ESTACION_SLIP_VALIDACION_SENSOR_ESPERA = 7008
    Private Const ESTADO_ESTACION_SELECCIONADA = 7010
    Private Const ESTADO_CAJON_DINERO = 7012
    Private Const ESTADO_TAPA = 7013
    Private Const IMPRESORA_CON_ERROR = 7014
    Private Const IMPRESORA_EN_LINEA = 7015
    Private Const ESTADO_CONEXION = 9003

    ' Constantes relacionadas con tamaños máximos
    Private Const MAX_ANSWER = 200
    Private Const MAX_DESCRIPTION = 500
    Private Const MAX_COMMAND = 1000

    ' Declaracion de DllImport Para todas las funciones a utilizar
    Private Declare Function ConfigurarVelocidad Lib "EpsonFiscalInterface.dll" (ByVal velocidad As Integer) As Integer
    ''' <summary>
    ''' Each Declare binds a function exported by EpsonFiscalInterface.dll. Because no Ansi or
    ''' Unicode modifier is given, VB marshals String arguments as ANSI, and the calls made in this
    ''' form treat a return value of 0 as success.
    ''' </summary>
    Private Declare Function ConfigurarPuerto Lib "EpsonFiscalInterface.dll" (ByVal puerto As String) As Integer
    Private Declare Function Conectar Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Function Desconectar Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function Cancelar Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ComenzarLog Lib "EpsonFiscalInterface.dll" (ByVal incluir_tramas_bajo_nivel As Boolean) As Integer
    Private Declare Function DetenerLog Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function PausarLog Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ReanudarLog Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ConsultarUltimoError Lib "EpsonFiscalInterface.dll" () As Integer
    ''' <summary>
    ''' Functions that fill a StringBuilder take its usable length as the following size argument,
    ''' so the builder must be created with at least that capacity, as the EPSON 2GEN path does with
    ''' MAX_ANSWER.
    ''' </summary>
    Private Declare Function ConsultarDescripcionDeError Lib "EpsonFiscalInterface.dll" (ByVal nro_error As Integer,
                                                                                        ByVal respuesta As System.Text.StringBuilder,
                                                                                        ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarVersionDll Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                ByVal respuesta_largo_maximo As Integer,
                                                                                ByRef mayor As Integer,
                                                                                ByRef menor As Integer) As Integer
    Private Declare Function ConsultarVersionEquipo Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                   ByVal respuesta_largo_maximo As Integer,
                                                                                   ByRef mayor As Integer,
                                                                                   ByRef menor As Integer) As Integer
    Private Declare Function ConsultarNumeroPuntoDeVenta Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                        ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarNumeroComprobanteUltimo Lib "EpsonFiscalInterface.dll" (ByVal tipo_de_comprobante As String,
                                                                                             ByVal respuesta As System.Text.StringBuilder,
                                                                                             ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarNumeroComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                             ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarTipoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                                                  ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarSubTotalBrutoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                                     ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarSubTotalNetoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                                                     ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ConsultarEstado Lib "EpsonFiscalInterface.dll" (ByVal id_consulta As Integer,
                                                                            ByRef respuesta As Integer) As Integer
    Private Declare Function EstablecerEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Integer,
                                                                                 ByVal descripcion As String) As Integer
    Private Declare Function ConsultarEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Integer,
                                                                                ByVal respuesta As System.Text.StringBuilder,
                                                                                ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function EstablecerCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Integer,
                                                                           ByVal descripcion As String) As Integer
    Private Declare Function ConsultarCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Integer,
                                                                          ByVal respuesta As System.Text.StringBuilder,
                                                                          ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function EstablecerFechaHora Lib "EpsonFiscalInterface.dll" (ByVal fecha_hora As String) As Integer
    Private Declare Function ConsultarFechaHora Lib "EpsonFiscalInterface.dll" (ByVal respuesta As System.Text.StringBuilder,
                                                                               ByVal respuesta_largo_maximo As Integer) As Integer
    Private Declare Function ImprimirAuditoria Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                                                               ByVal desde As String,
                                                                               ByVal hasta As String) As Integer
    Private Declare Function Descargar Lib "EpsonFiscalInterface.dll" (ByVal desde As String,
                                                                      ByVal hasta As String,
                                                                      ByVal path As String) As Integer
    Private Declare Function DescargarPeriodoPendiente Lib "EpsonFiscalInterface.dll" (ByVal path As String) As Integer
    Private Declare Function ConfimarDescarga Lib "EpsonFiscalInterface.dll" (ByVal hasta As String) As Integer
    Private Declare Function ConsultarFechaPrimerJornadaPendiente Lib "EpsonFiscalInterface.dll" (ByVal respuesta_periodo_pendiente As System.Text.StringBuilder,
                                                                                                  ByVal respuesta_periodo_pendiente_largo_maximo As Integer) As Integer
    Private Declare Function CargarDatosCliente Lib "EpsonFiscalInterface.dll" (ByVal nombre_o_razon_social1 As String,
                                                                               ByVal nombre_o_razon_social2 As String,
                                                                               ByVal domicilio1 As String,
                                                                               ByVal domicilio2 As String,
                                                                               ByVal domicilio3 As String,
                                                                               ByVal id_tipo_documento As Integer,
                                                                               ByVal numero_documento As String,
                                                                               ByVal id_responsabilidad_iva As Integer) As Integer
    Private Declare Function CargarComprobanteAsociado Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Integer
    Private Declare Function AbrirComprobante Lib "EpsonFiscalInterface.dll" (ByVal id_tipo_documento As Integer) As Integer
    Private Declare Function CargarTextoExtra Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Integer
    Private Declare Function ImprimirItem Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                                                         ByVal descripcion As String,
                                                                         ByVal cantidad As String,
                                                                         ByVal precio As String,
                                                                         ByVal id_tasa_iva As Integer,
                                                                         ByVal ii_id As Integer,
                                                                         ByVal ii_valor As String,
                                                                         ByVal id_codigo As Integer,
                                                                         ByVal codigo As String,
                                                                         ByVal codigo_unidad_matrix As String,
                                                                         ByVal codigo_unidad_medida As Integer) As Integer
    Private Declare Function ImprimirTextoLibre Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Integer
    Private Declare Function CargarAjuste Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                                                          ByVal descripcion As String,
                                                                          ByVal monto As String,
                                                                          ByVal id_tasa_iva As Integer,
                                                                          ByVal codigo_interno As String) As Integer
    Private Declare Function CargarOtrosTributos Lib "EpsonFiscalInterface.dll" (ByVal codigo_otros_tributos As Integer,
                                                                                ByVal descripcion As String,
                                                                                ByVal monto As String,
                                                                                ByVal id_tasa_iva As Integer) As Integer
    Private Declare Function CargarPago Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                                                        ByVal codigo_forma_pago As Integer,
                                                                        ByVal cantidad_cuotas As Integer,
                                                                        ByVal monto As String,
                                                                        ByVal descripción_cupones As String,
                                                                        ByVal descripcion As String,
                                                                        ByVal descripcion_extra1 As String,
                                                                        ByVal descripcion_extra2 As String) As Integer
    Private Declare Function ImprimirSubtotal Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function CerrarComprobante Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ImprimirCierreX Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ImprimirCierreZ Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function CargarLogo Lib "EpsonFiscalInterface.dll" (ByVal path As String) As Integer
    Private Declare Function EliminarLogo Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function EnviarComando Lib "EpsonFiscalInterface.dll" (ByVal comando As String) As Integer
    ''' <summary>
    ''' Unlike the StringBuilder functions, this one writes into a raw IntPtr buffer, so a caller
    ''' has to allocate and free that unmanaged memory and read the length it reports back through
    ''' largo_final_buffer_salida.
    ''' </summary>
    Private Declare Function ObtenerRespuesta Lib "EpsonFiscalInterface.dll" (ByVal buffer_salida As IntPtr,
                                                                             ByVal largo_buffer_salida As Integer,
                                                                             ByRef largo_final_buffer_salida As Integer) As Integer
    Private Declare Function ObtenerCodigoRetorno Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ObtenerEstadoFiscal Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ObtenerEstadoImpresora Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ObtenerCantidadCamposRespuestaExtendida Lib "EpsonFiscalInterface.dll" () As Integer
    Private Declare Function ObtenerRespuestaExtendida Lib "EpsonFiscalInterface.dll" (ByVal numero_campo As Integer,
                                                                             ByVal buffer_salida As IntPtr,
                                                                             ByVal largo_buffer_salida As Integer,
                                                                             ByRef largo_final_buffer_salida As Integer) As Integer


    ''' <summary>
    ''' Status of the latest EpsonFiscalInterface call on the EPSON 2GEN path. Zero is taken as
    ''' success, and any other value is shown to the user as a bare number.
    ''' </summary>
    Dim retorno As Integer = 0

    ''' <summary>
    ''' Shows two message boxes, one for the printer mechanism and one for the fiscal controller.
    ''' Each box lists the label of every index from 1 to 16 for which the matching IF_ERROR1 or
    ''' IF_ERROR2 value tests true, and the function returns the second text.
    ''' </summary>
    Public Function ReportarError()

        Dim i As Long
        Dim strMsg As String
        ' Both arrays have an upper bound of 16, which gives indexes 0 to 16. Index 0 is never
        ' filled because the loops below run from 1 to 16 to line up with the bit labels.
        Dim strEstFiscal(16) As String
        Dim strEstImpresora(16) As String
        strEstImpresora(1) = "Bit 1No se Usa"
        strEstImpresora(2) = "Bit 2 No se Usa"
        strEstImpresora(3) = "Bit 3 Error / falla de impresora"
        strEstImpresora(4) = "Bit 4 Impresora fuera de línea"
        strEstImpresora(5) = "Bit 5 Poco papel para la cinta de auditoria (solo impresoras de Ticket)"
        strEstImpresora(6) = "Bit 6 Poco papel para comprobantes o Tiques (solo impresoras de Ticket)"
        strEstImpresora(7) = "Bit 7 Buffer de impresora lleno"
        strEstImpresora(8) = "Bit 8 Buffer de impresora vacío"
        strEstImpresora(9) = "Bit 9 Toma de hojas sueltas frontal preparada"
        strEstImpresora(10) = "Bit 10 Hoja suelta frontal preparada"
        strEstImpresora(11) = "Bit 11 Toma de hojas para validación preparada"
        strEstImpresora(12) = "Bit 12 Papel para validación presente"
        strEstImpresora(13) = "Bit 13 Gaveta de dinero 1 o 2 abierto (solo impresoras de Ticket)"
        strEstImpresora(14) = "Bit 14 Sin uso"
        strEstImpresora(15) = "Bit 15 Impresora sin Papel"
        strEstImpresora(16) = "Bit 16 OR lógico de los bits 1 al 7 y 15"

        strEstFiscal(1) = "Bit 1 Error de comprobación de Memoria Fiscal."
        strEstFiscal(2) = "Bit 2 Error de comprobación de la Memoria de Trabajo."
        strEstFiscal(3) = "Bit 3 Poca batería "
        strEstFiscal(4) = "Bit 4 Comando NO Reconocido"
        strEstFiscal(5) = "Bit 5 Campo de Datos INVALIDO "
        strEstFiscal(6) = "Bit 6 Comando inválido para el Estado L¢gico del Equipo"
        strEstFiscal(7) = "Bit 7 Se va a producir un desbordamiento de totales en los acumuladores del equipo"
        strEstFiscal(8) = "Bit 8 La memoria Fiscal esta LLENA "
        strEstFiscal(9) = "Bit 9 La memoria fiscal se esta por LLENAR"
        strEstFiscal(10) = "Bit 10 El Impresor tiene Numero de Serie(Certificado)"
        strEstFiscal(11) = "Bit 11 El controlador Fiscal esta Fiscalizado"
        strEstFiscal(12) = "Bit 12 Se llego al Maximo de Items o se requiere un cierrez del dia"
        strEstFiscal(13) = "Bit 13 Documento fiscal abierto"
        strEstFiscal(14) = "Bit 14 Documento Fiscal abierto o documento no fiscal abierto que se emite por el rollo de papel."
        strEstFiscal(15) = "Bit 15 Sin uso"
        strEstFiscal(16) = "Bit 16 OR lógico de los bits 1 - 9"

        ' ESTADO DE IMPRESORA FISCAL
        strMsg = "Estado del mecanismo impresor:" & vbCrLf
        For i = 1 To 16
            ' Each index that tests true appends its label on its own line. For example, true at 4
            ' and at 15 adds the offline line and the no-paper line under the heading.
            If g_objIFiscal.IF_ERROR1(i) Then
                strMsg = strMsg & strEstImpresora(i) & vbCrLf
            End If
        Next i
        MsgBox(strMsg)

        ' strMsg is restarted here, so the returned value holds only the controller text; the
        ' printer-mechanism text appears only in the first message box.
        strMsg = "Estado del controlador fiscal:" & vbCrLf
        For i = 1 To 16
            If g_objIFiscal.IF_ERROR2(i) Then
                strMsg = strMsg & strEstFiscal(i) & vbCrLf
            End If
        Next i
        MsgBox(strMsg)
        Return strMsg

    End Function

    ''' <summary>
    ''' Builds a pipe-separated status line from four parts: the command text, then ERROR or OK,
    ''' then the hex forms of IF_ERROR1(0) and IF_ERROR2(0). For a command "Z" with lngErr 0, the
    ''' layout is Z|OK|first|second.
    ''' </summary>
    Public Function Diagnostico(ByVal strComando As String,
                                ByVal lngErr As Long)

        Dim vntCodError As Object
        Dim vntTrashError As Object
        Dim vntStringRes As String

        ' Index 0 is read here, unlike the per-bit indexes 1 to 16 in ReportarError. Hex turns
        ' each value into hexadecimal text before Format is applied.
        vntCodError = Format(Hex(g_objIFiscal.IF_ERROR1(0)), "0000")
        vntTrashError = Format(Hex(g_objIFiscal.IF_ERROR2(0)), "0000")
        ' lngErr is used as a Boolean, so any nonzero value, negative ones included, selects
        ' ERROR, and only 0 gives OK.
        If lngErr Then
            vntStringRes = strComando & "|ERROR|" & vntCodError & "|" & vntTrashError
        Else
            vntStringRes = strComando & "|OK|" & vntCodError & "|" & vntTrashError
        End If

        Return vntStringRes
    End Function

    ''' <summary>
    ''' Only row 0 of Parametros is read, so an empty table throws here before any close is
    ''' attempted.
    ''' </summary>
    Private Sub CierreZ_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Datas As New DataSet
        Dim DataAdapters As New OleDb.OleDbDataAdapter("Select * from Parametros", Conn)
        Datas.Tables.Add("Tabla")
        DataAdapters.Fill(Datas.Tables("Tabla"))
        Impresora = Datas.Tables("Tabla").Rows(0).Item("Impresora").ToString()
        IP = Datas.Tables("Tabla").Rows(0).Item("IP").ToString()
        Puerto = Datas.Tables("Tabla").Rows(0).Item("Puerto").ToString
        Velocidad = Datas.Tables("Tabla").Rows(0).Item("Velocidad").ToString
        If Impresora = "HASAR 1GEN" Then
            Button2.Visible = False
        Else
            Button2.Visible = False
        End If
        ' Calling the click handler directly makes the close confirmation appear as soon as the
        ' form loads. Button1's text, "Z" or anything else, must therefore already be set when the
        ' form is shown.
        Button1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Loads any query result into DataGridView1 through a fresh DataSet, and each call replaces
    ''' what the previous call showed. The mail export reads the grid rather than the table, so the
    ''' grid is the staging area for both workbooks.
    ''' </summary>
    Public Sub Llenar(ByVal SQLString As String)
        Dim Datas As New DataSet
        Dim DataAdapters As New OleDb.OleDbDataAdapter(SQLString, Conn)
        Datas.Tables.Add("Tabla")
        DataAdapters.Fill(Datas.Tables("Tabla"))
        DataGridView1.DataSource = Datas.Tables("Tabla")
    End Sub

    ''' <summary>
    ''' After a Yes answer, runs the close on whichever driver matches Impresora, then optionally
    ''' exports and mails today's data, then closes the form. Every failure path in a printer branch
    ''' returns before the mail step, so mail is only sent after a printer branch has completed or
    ''' when no branch matched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim Dialog As String
        ' The MsgBoxResult is stored in a String and compared with vbYes through implicit
        ' conversion. Any answer other than Yes takes the Else branch at the end, which only
        ' closes the form.
        Dialog = MsgBox("Esta seguro que desea realizar el cierre " & Button1.Text, MsgBoxStyle.YesNo, "Confirmación")

        If Dialog = vbYes Then
            ' The four printer branches are separate If blocks keyed on exact strings. An
            ' Impresora value that matches none of them skips every printer call but still reaches
            ' the mail step below.
            If Impresora = "EPSON 1GEN" Then
                ' -1 is set before the open call so that, if IF_OPEN throws, the Closed handler
                ' finds no port to close.
                g_lngPort = -1 ' Puerto no abierto
                Dim strPort As String = Puerto
                ' Velocidad is converted implicitly here, so a non-numeric setting throws
                ' InvalidCastException outside any Try block.
                Dim lngBaudRate As Long = Velocidad
                g_objIFiscal.SerialNumber = "27-0163848-435"
                g_lngPort = g_objIFiscal.IF_OPEN(strPort, lngBaudRate)
                ' On an open failure the form is closed, and Exit Sub keeps execution from falling
                ' through to the report and mail steps.
                If g_lngPort = -1 Then
                    MsgBox("Error en la Apertura del puerto")
                    Me.Close()
                    Exit Sub
                End If

                ' The report is chosen by Button1.Text: exactly "Z" runs the Z close, and any
                ' other text runs the X report.
                If Button1.Text = "Z" Then
                    g_objIFiscal.CIERREZ()
                Else
                    g_objIFiscal.CIERREX()
                End If

                Dim lngCerrar As Long
                ' The port is marked closed whatever IF_CLOSE returns, so the Closed handler does
                ' not close it a second time.
                lngCerrar = g_objIFiscal.IF_CLOSE()
                g_lngPort = -1
            End If

            If Impresora = "HASAR 1GEN" Then
                Try
                    ' A new object is built for each run. Its model, serial transport, port and
                    ' speed are all set before AutodetectarControlador and the report call.
                    Dim HasarDD As FiscalPrinterLib.HASAR = New FiscalPrinterLib.HASAR()
                    HasarDD.Modelo = FiscalPrinterLib.ModelosDeImpresoras.MODELO_P441
                    HasarDD.Transporte = FiscalPrinterLib.TiposDeTransporte.PUERTO_SERIE
                    HasarDD.Puerto = Puerto
                    HasarDD.Baudios = Velocidad
                    HasarDD.AutodetectarControlador()

                    If Button1.Text = "Z" Then
                        HasarDD.ReporteZ()
                    Else
                        HasarDD.ReporteX()
                    End If

                Catch ex As Exception
                    ' Any exception, from detection through the report itself, lands here with the
                    ' same generic message. Exit Sub after Close keeps the mail step from running.
                    MsgBox("Error en Impresión Fiscal", MsgBoxStyle.Critical, "ERROR conexión...")
                    Me.Close()
                    Exit Sub
                End Try
            End If

            If Impresora = "HASAR 2GEN" Then


                Try
                    ' The cursor goes back to the arrow after each blocking driver call, and the
                    ' Catch below resets it as well, so an exception does not leave the wait
                    ' cursor showing.
                    Me.Cursor = Cursors.WaitCursor
                    hasar.archivoRegistro("DLL_IFH2G.log")
                    ' Both wait times and the log file are set on the driver before conectar is
                    ' called.
                    hasar.establecerTiempoDeEspera(30000)
                    hasar.establecerTiempoDeEsperaLecturaEscritura(35000)
                    hasar.conectar(IP, 300)
                    Me.Cursor = Cursors.Arrow
                    Me.Cursor = Cursors.WaitCursor
                    ' This is the first request sent after connecting. If the link cannot be used,
                    ' it throws here, and the close is never sent.
                    Dim respV As hfl.argentina.HasarImpresoraFiscalRG3561.RespuestaConsultarVersion = hasar.ConsultarVersion()
                    Me.Cursor = Cursors.Arrow

                    ' A printer that rejects the close (out of paper, a document open) fails here
                    ' as well.
                    If Button1.Text = "Z" Then
                        ' With REPORTE_Z, the Z part of the response is read; with REPORTE_X
                        ' below, the X part is read instead.
                        Dim res As hfl.argentina.HasarImpresoraFiscalRG3561.RespuestaCerrarJornadaFiscal = hasar.CerrarJornadaFiscal(hfl.argentina.HasarImpresoraFiscalRG3561.TipoReporte.REPORTE_Z)
                        Dim cerrarZ As hfl.argentina.HasarImpresoraFiscalRG3561.CerrarJornadaFiscalZ = res.Z
                    Else
                        Dim res As hfl.argentina.HasarImpresoraFiscalRG3561.RespuestaCerrarJornadaFiscal = hasar.CerrarJornadaFiscal(hfl.argentina.HasarImpresoraFiscalRG3561.TipoReporte.REPORTE_X)
                        Dim cerrarX As hfl.argentina.HasarImpresoraFiscalRG3561.CerrarJornadaFiscalX = res.X
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    ' In a VB Catch block, Err.Number and Err.Description describe the caught
                    ' exception, so the message carries the driver's own error code and text.
                    Dim mens As String = "Código: " & vbTab & Err.Number & vbNewLine &
                 "Mensaje: " & vbTab & Err.Description & vbNewLine & vbNewLine &
                 "Luego de ACEPTAR ..." & vbNewLine &
                 "Haga click en el botón TERMINAR ..."
                    MsgBox(mens, MsgBoxStyle.Critical, "ERROR conexión...")
                    Me.Close()
                    Exit Sub
                End Try


            End If


            If Impresora = "EPSON 2GEN" Then
                ' Text buffer with a capacity of MAX_ANSWER, which is 200, for DLL queries that
                ' return a string.
                Dim respuesta As New System.Text.StringBuilder(MAX_ANSWER)


                ' Port and speed are configured before Conectar. Velocidad is converted implicitly
                ' to Integer for ConfigurarVelocidad.
                ConfigurarPuerto(Puerto)
                ConfigurarVelocidad(Velocidad)

                retorno = Conectar()

                ' A nonzero code from Conectar is shown as a bare number, and the method then
                ' returns without closing the form or sending mail.
                If (retorno <> 0) Then
                    MsgBox(retorno)
                    Exit Sub
                End If

                If Button1.Text = "Z" Then
                    retorno = ImprimirCierreZ()
                Else
                    retorno = ImprimirCierreX()
                End If

                ' A close that the printer rejects is shown the same way, and nothing is mailed.
                If (retorno <> 0) Then
                    ' The link is released before the message is shown, so it is not left
                    ' connected while the box is open.
                    Desconectar()
                    MsgBox(retorno)
                    Exit Sub
                End If

                ' On success, the disconnect status replaces the close status in retorno, and
                ' execution moves on to the mail step.
                retorno = Desconectar()


            End If

            'Envio auto de información por correo
            Dim Data As New DataSet
            ' Parametros is read again here instead of reusing the values loaded at form load, so
            ' the mail settings come from the table as it stands after the close.
            Dim DataAdapter As New OleDb.OleDbDataAdapter("Select * from Parametros", Conn)
            Data.Tables.Add("Tabla")
            DataAdapter.Fill(Data.Tables("Tabla"))

            ' Mail is sent only for a Z close and only when EnvioInfo is anything other than
            ' exactly "NO". An empty or null EnvioInfo converts to "" and therefore still sends.
            If Data.Tables("Tabla").Rows(0).Item("EnvioInfo").ToString() <> "NO" And Button1.Text = "Z" Then
                Dim NumeroZ As String
                ' InputBox returns an empty string both when left blank and when cancelled, and
                ' either case becomes "-". Entering 125 instead gives a Caja mail subject that
                ' ends in "Cierre Z numero 125".
                NumeroZ = InputBox("Ingrese el numero de Z")
                If NumeroZ = "" Then
                    NumeroZ = "-"
                End If

                ' The escaped slashes keep the literal as month/day/year with a "/" separator
                ' whatever the regional settings are. For example, March 5 becomes #03/05/
                ' followed by the year, and only rows whose fecha equals today are loaded.
                Llenar("Select * from pagoventas where fecha = #" + Format(Date.Now, "MM\/dd\/yyyy") + "#")

                ' The old file is deleted first so that SaveAs writes a fresh workbook. The check
                ' here and the SaveAs path below differ only in letter case, which Windows paths
                ' ignore.
                If System.IO.File.Exists("c:\descargas\ventas.xlsx") Then
                    My.Computer.FileSystem.DeleteFile("c:\descargas\ventas.xlsx")
                End If

                Dim indice As Integer = 1
                ' The workbook is built in memory, and nothing is written to disk until SaveAs.
                Dim archivo As New ClosedXML.Excel.XLWorkbook

                Dim hoja As ClosedXML.Excel.IXLWorksheet = archivo.Worksheets.Add("Ventas")
                Dim filaActual As Integer = 2        ' fila 1 para encabezados
                Dim ruta As String

                ' Row 1 takes the grid's header texts, set in bold on a light gray fill with thin
                ' borders. The column index is offset by one because Excel cells start at 1 while
                ' grid columns start at 0.
                For col As Integer = 0 To DataGridView1.Columns.Count - 1
                    hoja.Cell(1, col + 1).Value = DataGridView1.Columns(col).HeaderText

                    ' Buen estilo: encabezados en negrita + relleno
                    hoja.Cell(1, col + 1).Style.Font.Bold = True
                    hoja.Cell(1, col + 1).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.LightGray
                    ' Borde completo en checa encabezado
                    hoja.Cell(1, col + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin
                Next

                ' filaActual advances only for real rows, so the grid's new-input row leaves no
                ' gap. For example, three data rows land in Excel rows 2, 3 and 4.
                For fila As Integer = 0 To DataGridView1.Rows.Count - 1
                    If Not DataGridView1.Rows(fila).IsNewRow Then    ' ignora la fila en blanco al final
                        For col As Integer = 0 To DataGridView1.Columns.Count - 1
                            ' A Nothing cell becomes an empty string, and every other value is
                            ' converted with ToString before it is written.
                            Dim valor As String = If(DataGridView1.Rows(fila).Cells(col).Value IsNot Nothing,
                                                 DataGridView1.Rows(fila).Cells(col).Value.ToString(), "")
                            hoja.Cell(filaActual, col + 1).Value = valor               ' fila excel = fila grilla + 2 (por encabezado)
                            ' Borde completo en checa las celdas de datos
                            hoja.Cell(filaActual, col + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin

                        Next
                        filaActual += 1
                    End If
                Next

                hoja.Columns().AdjustToContents()    ' ajusta el ancho de columnas automaticamente

                ruta = "C:\descargas\ventas.xlsx"
                archivo.SaveAs(ruta)
                ' The mailn, mailc, EnvioInfo and mailm values from Parametros are passed as
                ' given, Licencia is appended to the body text, and the path of the workbook just
                ' saved is passed along.
                Correo.EnviarCorreo2(Data.Tables("Tabla").Rows(0).Item("mailn").ToString(),
                         Data.Tables("Tabla").Rows(0).Item("mailc").ToString(),
                         "Envio Automatico DrateZo",
                         "Ventas del dia " & DateTime.Now.ToShortDateString() & " " &
                         Data.Tables("Tabla").Rows(0).Item("Licencia").ToString(),
                         Data.Tables("Tabla").Rows(0).Item("EnvioInfo").ToString(),
                         "c:\descargas\ventas.xlsx", True, Data.Tables("Tabla").Rows(0).Item("mailm").ToString())

                ' Llenar replaces the grid's data source, so the export below reads today's Caja
                ' rows instead of the sales rows.
                Llenar("Select * from Caja where fecha = #" + Format(Date.Now, "MM\/dd\/yyyy") + "#")

                If System.IO.File.Exists("c:\descargas\Caja.xlsx") Then
                    My.Computer.FileSystem.DeleteFile("c:\descargas\Caja.xlsx")
                End If

                indice = 1
                ' A new workbook replaces the previous one, so Caja.xlsx holds only the Caja
                ' sheet. The steps that follow repeat the sales export with the new grid contents.
                archivo = New ClosedXML.Excel.XLWorkbook

                hoja = archivo.Worksheets.Add("Caja")
                filaActual = 2        ' fila 1 para encabezados

                For col As Integer = 0 To DataGridView1.Columns.Count - 1
                    hoja.Cell(1, col + 1).Value = DataGridView1.Columns(col).HeaderText

                    ' Buen estilo: encabezados en negrita + relleno
                    hoja.Cell(1, col + 1).Style.Font.Bold = True
                    hoja.Cell(1, col + 1).Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.LightGray
                    ' Borde completo en checa encabezado
                    hoja.Cell(1, col + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin
                Next

                For fila As Integer = 0 To DataGridView1.Rows.Count - 1
                    If Not DataGridView1.Rows(fila).IsNewRow Then    ' ignora la fila en blanco al final
                        For col As Integer = 0 To DataGridView1.Columns.Count - 1
                            Dim valor As String = If(DataGridView1.Rows(fila).Cells(col).Value IsNot Nothing,
                                                 DataGridView1.Rows(fila).Cells(col).Value.ToString(), "")
                            hoja.Cell(filaActual, col + 1).Value = valor               ' fila excel = fila grilla + 2 (por encabezado)
                            ' Borde completo en checa las celdas de datos
                            hoja.Cell(filaActual, col + 1).Style.Border.OutsideBorder = ClosedXML.Excel.XLBorderStyleValues.Thin

                        Next
                        filaActual += 1
                    End If
                Next

                hoja.Columns().AdjustToContents()    ' ajusta el ancho de columnas automaticamente

                ruta = "C:\descargas\Caja.xlsx"
                archivo.SaveAs(ruta)
                ' Only this second mail carries the Z number in its subject; the sales mail above
                ' does not include it.
                Correo.EnviarCorreo2(Data.Tables("Tabla").Rows(0).Item("mailn").ToString(),
                         Data.Tables("Tabla").Rows(0).Item("mailc").ToString(),
                         "Envio Automatico DrateZo. Cierre Z numero " & NumeroZ,
                         "Caja del dia " & DateTime.Now.ToShortDateString() & " " &
                         Data.Tables("Tabla").Rows(0).Item("Licencia").ToString(),
                         Data.Tables("Tabla").Rows(0).Item("EnvioInfo").ToString(),
                         "c:\descargas\Caja.xlsx", True,
                         Data.Tables("Tabla").Rows(0).Item("mailm").ToString())
                ' This line is reached only after both workbooks have been saved and both sends
                ' have returned.
                MsgBox("Envío de información correcto")
            End If

            ' The form closes after every run that gets this far, whether or not mail was sent.
            Me.Close()
        Else
            Me.Close()
        End If


    End Sub
    ''' <summary>
    ''' Runs whenever the form closes, by any path. It releases the EPSON 1GEN port only when
    ''' g_lngPort holds something other than -1.
    ''' </summary>
    Private Sub CierreZ_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If g_lngPort <> -1 Then   ' esto se hace aca por si la aplicacion se quedo sin memoria
            Dim retcode As Long
            retcode = g_objIFiscal.IF_CLOSE()
        End If
    End Sub

    ''' <summary>
    ''' For HASAR 1GEN only, sets the controller's fiscal date and time to the PC's current time,
    ''' using the same serial settings as the reports. Any other Impresora value does nothing here.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Impresora = "HASAR 1GEN" Then

            ' DateTime.Now is turned into text and back into a Date by implicit conversion. This
            ' drops fractions of a second, and the conversion relies on the current culture
            ' reading back its own format.
            Dim fechatime As Date = DateTime.Now.ToString
            Try
                Dim HasarDD As FiscalPrinterLib.HASAR = New FiscalPrinterLib.HASAR()
                HasarDD.Modelo = FiscalPrinterLib.ModelosDeImpresoras.MODELO_P441
                HasarDD.Transporte = FiscalPrinterLib.TiposDeTransporte.PUERTO_SERIE
                HasarDD.Puerto = Puerto
                HasarDD.Baudios = Velocidad
                HasarDD.AutodetectarControlador()

                ' Assigning FechaHoraFiscal is the only step after detection. The form closes on
                ' success here just as it does on failure in the Catch below.
                HasarDD.FechaHoraFiscal = fechatime
                Me.Close()
            Catch ex As Exception
                MsgBox("Error en Impresión Fiscal", MsgBoxStyle.Critical, "ERROR conexión...")
                Me.Close()
                Exit Sub
            End Try
        End If
    End Sub
End Class
