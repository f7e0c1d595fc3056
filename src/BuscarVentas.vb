' Holds the designer-side declarations of a Windows Forms sales form: its controls, form-level
' printer settings and flags, a table of integer codes, and native entry points into
' EpsonFiscalInterface.dll. Controls are Friend WithEvents fields, so handlers in the rest of the
' partial class attach through Handles clauses, and other code in the assembly can reach them. The
' native functions share one shape: an Integer result, inputs as Integer codes or ANSI strings,
' and text answers written into a caller-supplied StringBuilder whose usable length travels in a
' separate argument. The constants supply the integer codes those parameters take, and MAX_ANSWER,
' MAX_DESCRIPTION and MAX_COMMAND size the answer buffers.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BuscarVentas
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control here is a Friend WithEvents field, which VB wraps in a property whose setter
    ''' unhooks Handles-clause handlers from the old instance and hooks them to the new one.
    ''' Assigning a new control therefore keeps its handlers, while renaming a field breaks every
    ''' Handles clause that names it.
    ''' </summary>
    Friend WithEvents Button8 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TxtCant As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Dato2 As TextBox
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents Campo2 As ComboBox
    Friend WithEvents Dato1 As TextBox
    Friend WithEvents CheckBox2 As CheckBox
    Friend WithEvents Campo1 As ComboBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Button4 As Button
    Friend WithEvents MP As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Tarjeta As TextBox
    Friend WithEvents Label12 As Label
    ''' <summary>
    ''' Efect, Tarjeta, MP, TotFinal, Recarg, Desc and TotVta are plain TextBox controls, so their
    ''' values are strings and any arithmetic needs parsing first. Under a comma-decimal culture,
    ''' Decimal.Parse reads "1.234,50" as 1234.5 but reads "12.5" as 125, because the dot counts as
    ''' a group separator there.
    ''' </summary>
    Friend WithEvents Efect As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TotFinal As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Recarg As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Desc As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TotVta As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Hora As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Fecha As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents NroFact As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TipoFact As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TipoTarj As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents IdVenta As Label
    Friend WithEvents ComentarioMP As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents CuotasTarj As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents CuponTarj As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents EntidadTarj As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents ImpRec As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents ImpDesc As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label24 As Label
    Friend WithEvents TxtImpVend As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents TxtCantProd As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents TxtPromVen As TextBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents Button9 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents GroupBox10 As GroupBox
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents CuponNumero As TextBox
    Friend WithEvents Entidad As ComboBox
    Friend WithEvents Label27 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents TImporte As TextBox
    Friend WithEvents Cuotas As ComboBox
    Friend WithEvents TipoTarjeta As ComboBox
    Friend WithEvents MImporte As TextBox
    Friend WithEvents Label32 As Label
    Friend WithEvents TxtEfect As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents Button10 As Button
    Friend WithEvents TxtResto As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents PictureBox1 As PictureBox
    ''' <summary>
    ''' DataGridViewButtonColumn1 draws every cell as a button; clicks on it arrive through the
    ''' grid's cell events with the column index, not through any Button Click event.
    ''' </summary>
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As DataGridViewButtonColumn
    Friend WithEvents Informacion As DataGridViewTextBoxColumn
    Friend WithEvents Entidad1 As DataGridViewTextBoxColumn
    Friend WithEvents Cuotas1 As DataGridViewTextBoxColumn
    Friend WithEvents Button11 As Button
    Friend WithEvents Label31 As Label
    Friend WithEvents TxtTarj As TextBox
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button
    Friend WithEvents Cliente As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents Button14 As Button
    ''' <summary>
    ''' This control comes from the Gma.QrCodeNet library and renders a string as a QR code image
    ''' inside the form.
    ''' </summary>
    Friend WithEvents QrCodeImgControl1 As Gma.QrCodeNet.Encoding.Windows.Forms.QrCodeImgControl
    Friend WithEvents Label36 As Label
    Friend WithEvents TxtObservaciones As TextBox
    Friend WithEvents Button15 As Button
    Friend WithEvents btnCopiar As Button

#Region "DECLARACIONES"
    ''' <summary>
    ''' Public, so code outside the form can set it before the form uses it. A VB.NET Long is 64
    ''' bits, while ConfigurarVelocidad takes a 32-bit Integer, so passing this value needs a
    ''' narrowing conversion, and CInt throws OverflowException above Integer.MaxValue.
    ''' </summary>
    Public g_lngPort As Long
    ''' <summary>
    ''' This type comes from the Hasar fiscal printer library, separate from the Epson DLL declared
    ''' below. Like any reference-typed field, it stays Nothing until assigned.
    ''' </summary>
    Dim resp As hfl.argentina.HasarImpresoraFiscalRG3561.RespuestaConsultarVersion
    Dim Impresora As String
    Dim IP As String
    ''' <summary>
    ''' Puerto and Velocidad are held as text. A String fits ConfigurarPuerto, but
    ''' ConfigurarVelocidad takes an Integer, so Velocidad needs conversion, and CInt("") or CInt on
    ''' non-digits throws InvalidCastException. Until assigned these fields are Nothing, and passing
    ''' Nothing to a ByVal String native parameter sends a null pointer.
    ''' </summary>
    Dim Puerto As String
    Dim Velocidad As String
    Dim Web As String
    Dim LeyIB As String
    Dim Ley147 As String
    Dim Leyenda As String
    Dim Fcontrol As Boolean
    Dim NotaCredito As Boolean 'PARA CORROBORAR SI SE QUIERE ANULAR O NO
#Region "CONSTANTES EPSONFISCAL"
    ''' <summary>
    ''' This is the zero result code. Compare the Integer results of the native functions and of
    ''' ConsultarUltimoError against it by name rather than against a bare literal.
    ''' </summary>
    Private Const ERROR_NINGUNO As Integer = 0
    ''' <summary>
    ''' Voucher type codes are not contiguous: 1 to 4, 21 to 22, then 51 to 55. Code that maps list
    ''' positions to these values must use the named constants, because an index or a range loop
    ''' would produce codes the table does not define.
    ''' </summary>
    Private Const ID_TIPO_COMPROBANTE_TIQUET As Integer = 1
    Private Const ID_TIPO_COMPROBANTE_TIQUE_FACTURA As Integer = 2
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO As Integer = 3
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO As Integer = 4
    Private Const ID_TIPO_COMPROBANTE_DNFH_GENERIC As Integer = 21
    Private Const ID_TIPO_COMPROBANTE_DNFH_INTERNAL_USE As Integer = 22
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_REMITO_R As Integer = 51
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_REMITO_X As Integer = 52
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_RECIBO_X As Integer = 53
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_PRESUPUESTO_X As Integer = 54
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_DONACION As Integer = 55
    ''' <summary>
    ''' These codes fit the id_tipo_documento argument of CargarDatosCliente. The value 0 stands for
    ''' no document, and the numbering runs contiguously from 0 to 7.
    ''' </summary>
    Private Const ID_TIPO_DOCUMENTO_NINGUNO As Integer = 0
    Private Const ID_TIPO_DOCUMENTO_DNI As Integer = 1
    Private Const ID_TIPO_DOCUMENTO_CUIL As Integer = 2
    Private Const ID_TIPO_DOCUMENTO_CUIT As Integer = 3
    Private Const ID_TIPO_DOCUMENTO_CEDULA_IDENTIDAD As Integer = 4
    Private Const ID_TIPO_DOCUMENTO_PASAPORTE As Integer = 5
    Private Const ID_TIPO_DOCUMENTO_LIB_CIVICA As Integer = 6
    Private Const ID_TIPO_DOCUMENTO_LIB_ENROLAMIENTO As Integer = 7
    ''' <summary>
    ''' These codes fit the id_responsabilidad_iva argument of CargarDatosCliente. The value 2 is
    ''' skipped, so mapping a list position by adding an offset goes wrong after the second entry.
    ''' For example, position 2 plus 1 gives 3, which happens to be correct, but the same rule then
    ''' needs a jump that only an explicit lookup handles.
    ''' </summary>
    Private Const ID_RESPONSABILIDAD_IVA_NINGUNO As Integer = 0
    Private Const ID_RESPONSABILIDAD_IVA_RESPONSABLE_INSCRIPTO As Integer = 1
    Private Const ID_RESPONSABILIDAD_IVA_NO_RESPONSABLE As Integer = 3
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTISTA As Integer = 4
    Private Const ID_RESPONSABILIDAD_IVA_CONSUMIDOR_FINAL As Integer = 5
    Private Const ID_RESPONSABILIDAD_IVA_EXENTO As Integer = 6
    Private Const ID_RESPONSABILIDAD_IVA_NO_CATEGORIZADO As Integer = 7
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTISTA_SOCIAL As Integer = 8
    Private Const ID_RESPONSABILIDAD_IVA_CONTRIBUYENTE_EVENTUAL As Integer = 9
    Private Const ID_RESPONSABILIDAD_IVA_CONTRIBUYENTE_EVENTUAL_SOCIAL As Integer = 10
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTO_INDEPENDIENTE_PROMOVIDO As Integer = 11
    ''' <summary>
    ''' The item modifiers come in pairs, with an even value to add and the next odd value to
    ''' cancel. For example, AGREGAR_ITEM_DESCUENTO is 206 and ANULAR_ITEM_DESCUENTO is 207. They
    ''' fit the id_modificador argument of ImprimirItem.
    ''' </summary>
    Private Const ID_MODIFICADOR_AGREGAR_ITEM As Integer = 200
    Private Const ID_MODIFICADOR_ANULAR_ITEM As Integer = 201
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_RETORNO_ENVASES As Integer = 202
    Private Const ID_MODIFICADOR_ANULAR_ITEM_RETORNO_ENVASES As Integer = 203
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_BONIFICACION As Integer = 204
    Private Const ID_MODIFICADOR_ANULAR_ITEM_BONIFICACION As Integer = 205
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_DESCUENTO As Integer = 206
    Private Const ID_MODIFICADOR_ANULAR_ITEM_DESCUENTO As Integer = 207
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_ANTICIPO As Integer = 208
    Private Const ID_MODIFICADOR_ANULAR_ITEM_ANTICIPO As Integer = 209
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_DESCUENTO_ANTICIPO As Integer = 210
    Private Const ID_MODIFICADOR_ANULAR_ITEM_DESCUENTO_ANTICIPO As Integer = 211
    ''' <summary>
    ''' The 400 to 402 values are named for global discount and adjustments. They fit the
    ''' id_modificador argument of CargarAjuste rather than ImprimirItem.
    ''' </summary>
    Private Const ID_MODIFICADOR_DESCUENTO As Integer = 400
    Private Const ID_MODIFICADOR_AJUSTE As Integer = 401
    Private Const ID_MODIFICADOR_AJUSTE_NEGATIVO As Integer = 402
    ''' <summary>
    ''' The values 500 and 501 fit the id_modificador argument of ImprimirAuditoria, choosing
    ''' between the detailed and summarized forms.
    ''' </summary>
    Private Const ID_MODIFICADOR_AUDITORIA_DETALLADA As Integer = 500
    Private Const ID_MODIFICADOR_AUDITORIA_RESUMIDA As Integer = 501
    ''' <summary>
    ''' These two carry the same numbers as ID_MODIFICADOR_AGREGAR_ITEM and
    ''' ID_MODIFICADOR_ANULAR_ITEM (200 and 201), so the DLL cannot tell them apart and either
    ''' spelling sends the same value.
    ''' </summary>
    Private Const ID_MODIFICADOR_AGREGAR As Integer = 200
    Private Const ID_MODIFICADOR_ANULAR As Integer = 201
    ''' <summary>
    ''' The rate codes are 0, 1, 4 and 5, with 2 and 3 undefined here. They fit the id_tasa_iva
    ''' argument shared by ImprimirItem, CargarAjuste and CargarOtrosTributos.
    ''' </summary>
    Private Const ID_TASA_IVA_NINGUNO As Integer = 0
    Private Const ID_TASA_IVA_EXENTO As Integer = 1
    Private Const ID_TASA_IVA_10_50 As Integer = 4
    Private Const ID_TASA_IVA_21_00 As Integer = 5
    ''' <summary>
    ''' These codes fit ii_id in ImprimirItem. The matching amount or percentage travels separately
    ''' as the ii_valor string.
    ''' </summary>
    Private Const ID_IMPUESTO_NINGUNO As Integer = 0
    Private Const ID_IMPUESTO_INTERNO_FIJO As Integer = 1
    Private Const ID_IMPUESTO_INTERNO_PORCENTUAL As Integer = 2
    ''' <summary>
    ''' These codes fit id_codigo in ImprimirItem and say how the accompanying codigo string is to
    ''' be read.
    ''' </summary>
    Private Const ID_CODIGO_INTERNO As Integer = 1
    Private Const ID_CODIGO_MATRIX As Integer = 2
    ''' <summary>
    ''' Unit codes have gaps: 6, 38 to 40, 42 to 46 and 56 to 60 are absent. They fit the
    ''' codigo_unidad_medida argument of ImprimirItem and must be passed as the listed values.
    ''' </summary>
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_SIN_DESCRIPCION As Integer = 0
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO As Integer = 1
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METROS As Integer = 2
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METRO_CUADRADO As Integer = 3
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METRO_CUBICO As Integer = 4
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_LITROS As Integer = 5
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UNIDAD As Integer = 7
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PAR As Integer = 8
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_DOCENA As Integer = 9
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_QUILATE As Integer = 10
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILLAR As Integer = 11
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_U_INTER_ACT_ANTIB As Integer = 12
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UNIDAD_INT_ACT_INMUNG As Integer = 13
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO As Integer = 14
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIMETRO As Integer = 15
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIMETRO_CUBICO As Integer = 16
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOMETRO As Integer = 17
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HECTOLITRO As Integer = 18
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_UNIDAD_INT_ACT_INMUNG As Integer = 19
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CENTIMETRO As Integer = 20
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_ACTIVO As Integer = 21
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO_ACTIVO As Integer = 22
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO_BASE As Integer = 23
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTHOR As Integer = 24
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_JGO_PQT_MAZO_NAIPES As Integer = 25
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTHOR As Integer = 26
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CENTIMETRO_CUBICO As Integer = 27
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTANT As Integer = 28
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_TONELADA As Integer = 29
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_DECAMETRO_CUBICO As Integer = 30
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HECTOMETRO_CUBICO As Integer = 31
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOMETRO_CUBICO As Integer = 32
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MICROGRAMO As Integer = 33
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_NANOGRAMO As Integer = 34
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PICOGRAMO As Integer = 35
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTANT As Integer = 36
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTIG As Integer = 37
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIGRAMO As Integer = 41
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILILITRO As Integer = 47
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CURIE As Integer = 48
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILICURIE As Integer = 49
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MICROCURIE As Integer = 50
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_U_INTER_ACT_HORMONAL As Integer = 51
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_U_INTER_ACT_HORMONAL As Integer = 52
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_BASE As Integer = 53
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRUESA As Integer = 54
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTIG As Integer = 55
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_BRUTO As Integer = 61
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PACK As Integer = 62
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HORMA As Integer = 63
    ''' <summary>
    ''' Codes 1 to 9 plus 99 fit codigo_otros_tributos in CargarOtrosTributos.
    ''' </summary>
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTOS_NACIONALES As Integer = 1
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTOS_PROVINCIAL As Integer = 2
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTO_MUNICIPAL As Integer = 3
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTO_INTERNOS As Integer = 4
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_INGRESOS_BRUTOS As Integer = 5
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_IVA As Integer = 6
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_INGRESOS_BRUTOS As Integer = 7
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_POR_IMPUESTOS_MUNICIPALES As Integer = 8
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_OTRAS_PERCEPCIONES As Integer = 9
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_OTROS As Integer = 99
    ''' <summary>
    ''' Codes 1 to 24 plus 99 fit codigo_forma_pago in CargarPago.
    ''' </summary>
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CARTA_DE_CREDITO_DOCUMENTARIO As Integer = 1
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CARTAS_DE_CREDITO_SIMPLE As Integer = 2
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CHEQUE As Integer = 3
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CHEQUES_CANCELATORIOS As Integer = 4
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CREDITO_DOCUMENTARIO As Integer = 5
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CUENTA_CORRIENTE As Integer = 6
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_DEPOSITO As Integer = 7
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_EFECTIVO As Integer = 8
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ENDOSO_DE_CHEQUE As Integer = 9
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_FACTURA_DE_CREDITO As Integer = 10
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_GARANTIAS_BANCARIAS As Integer = 11
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_GIROS As Integer = 12
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_LETRAS_DE_CAMBIO As Integer = 13
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_MEDIOS_DE_PAGO_DE_COMERCIO_EXTERIOR As Integer = 14
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ORDEN_DE_PAGO_DOCUMENTARIA As Integer = 15
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ORDEN_DE_PAGO_SIMPLE As Integer = 16
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_PAGO_CONTRA_REEMBOLSO As Integer = 17
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_REMESA_DOCUMENTARIA As Integer = 18
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_REMESA_SIMPLE As Integer = 19
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_CREDITO As Integer = 20
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_DEBITO As Integer = 21
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TICKET As Integer = 22
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TRANSFERENCIA_BANCARIA As Integer = 23
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TRANSFERENCIA_NO_BANCARIA As Integer = 24
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_OTROS_MEDIOS As Integer = 99
    ''' <summary>
    ''' These identifiers fit the id_consulta argument of ConsultarEstado. Each one selects a single
    ''' status item, and the answer comes back through that function's ByRef respuesta.
    ''' </summary>
    Private Const DOC_EN_PROGRESO As Integer = 1003
    Private Const SUBESTADOS As Integer = 1006
    Private Const JORNADA_FISCAL As Integer = 1007
    Private Const ESTADO_MEM_TRANSACCIONES As Integer = 1009
    Private Const ESTADO_MEM_FISCAL As Integer = 1011
    Private Const MODO_TECNICO As Integer = 1012
    Private Const ESTADO_CERTIFICADOS_DIGITALES As Integer = 1013
    Private Const MODO_FUNCIONAMIENTO_EQUIPO As Integer = 1015
    Private Const ESTADO_ESTACION_RECIBOS As Integer = 7001
    Private Const ESTADO_ESTACION_JOURNAL As Integer = 7003
    Private Const ESTADO_ESTACION_SLIP_SENSOR_VALIDACION As Integer = 7004
    Private Const ESTADO_ESTACION_SLIP_SENSOR_TOF As Integer = 7005
    Private Const ESTADO_ESTACION_SLIP_SENSOR_BOF As Integer = 7006
    Private Const ESTADO_ESTACION_SLIP_VALIDACION_SENSOR_ESPERA As Integer = 7008
    Private Const ESTADO_ESTACION_SELECCIONADA As Integer = 7010
    Private Const ESTADO_CAJON_DINERO As Integer = 7012
    Private Const ESTADO_TAPA As Integer = 7013
    Private Const IMPRESORA_CON_ERROR As Integer = 7014
    Private Const IMPRESORA_EN_LINEA As Integer = 7015
    Private Const ESTADO_CONEXION As Integer = 9003
    ''' <summary>
    ''' These are buffer lengths for the StringBuilder answers. Size the builder with at least the
    ''' same number you pass as the maximum length, for example New StringBuilder(MAX_ANSWER)
    ''' together with MAX_ANSWER, or native code may write past the managed buffer.
    ''' </summary>
    Private Const MAX_ANSWER As Integer = 200
    Private Const MAX_DESCRIPTION As Integer = 500
    Private Const MAX_COMMAND As Integer = 1000
#End Region

#End Region

#Region "FACTURACION ELECTRONICA"
    '=====================================================================================
    '				FACTURACION ELECTRONICA
    '=====================================================================================

#End Region

#Region "FUNCIONES WINDOWS"

    ''' <summary>
    ''' A Declare binds lazily, so a missing DLL or export surfaces as DllNotFoundException or
    ''' EntryPointNotFoundException on the first call, not when the form loads. Without an Alias,
    ''' the VB name is the exported name the runtime looks up.
    ''' </summary>
    Private Declare Ansi Function ConfigurarVelocidad Lib "EpsonFiscalInterface.dll" (ByVal velocidad As Integer) As Integer

    ''' <summary>
    ''' The strings that the credit note sends go ByVal, as CierreZ declares ConfigurarPuerto: they reach
    ''' native code as the same plain character pointer, and Mono cannot marshal a ByRef String in a
    ''' Declare.
    ''' </summary>
    Private Declare Ansi Function ConfigurarPuerto Lib "EpsonFiscalInterface.dll" (ByVal puerto As String) As Integer

    ''' <summary>
    ''' This function takes no parameters, so nothing in the declaration picks a port or speed.
    ''' Those have their own setters, ConfigurarPuerto and ConfigurarVelocidad.
    ''' </summary>
    Private Declare Ansi Function Conectar Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function Desconectar Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function Cancelar Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ComenzarLog Lib "EpsonFiscalInterface.dll" (ByVal incluir_tramas_bajo_nivel As Boolean) As Integer

    Private Declare Ansi Function DetenerLog Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function PausarLog Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ReanudarLog Lib "EpsonFiscalInterface.dll" () As Integer

    ''' <summary>
    ''' The number this returns fits the nro_error argument of ConsultarDescripcionDeError, which
    ''' turns it into readable text.
    ''' </summary>
    Private Declare Ansi Function ConsultarUltimoError Lib "EpsonFiscalInterface.dll" () As Integer

    ''' <summary>
    ''' The description is written into respuesta, up to respuesta_largo_maximo characters.
    ''' MAX_DESCRIPTION is the length sized for this kind of text.
    ''' </summary>
    Private Declare Ansi Function ConsultarDescripcionDeError Lib "EpsonFiscalInterface.dll" (ByVal nro_error As Integer,
                                                ByVal respuesta As Text.StringBuilder,
                                                ByVal respuesta_largo_maximo As Integer) As Integer

    ''' <summary>
    ''' There are three outputs: the version text goes into the StringBuilder, while mayor and menor
    ''' are ByRef, so native code writes the two numbers straight into the caller's Integer
    ''' variables.
    ''' </summary>
    Private Declare Ansi Function ConsultarVersionDll Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer,
                                        ByRef mayor As Integer,
                                        ByRef menor As Integer) As Integer

    Private Declare Ansi Function ConsultarVersionEquipo Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer,
                                        ByRef mayor As Integer,
                                        ByRef menor As Integer) As Integer

    Private Declare Ansi Function ConsultarNumeroPuntoDeVenta Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    ''' <summary>
    ''' Unlike the Integer codes elsewhere, the voucher type here crosses as a String, so the caller
    ''' must first turn the numeric code into text.
    ''' </summary>
    Private Declare Ansi Function ConsultarNumeroComprobanteUltimo Lib "EpsonFiscalInterface.dll" (ByRef tipo_de_comprobante As String,
                                        ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function ConsultarNumeroComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function ConsultarTipoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function ConsultarSubTotalBrutoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function ConsultarSubTotalNetoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                        ByVal respuesta_largo_maximo As Integer) As Integer

    ''' <summary>
    ''' There are two results: the function's return value reports whether the query worked, and the
    ''' queried state lands in respuesta. Read respuesta only after checking the return value.
    ''' </summary>
    Private Declare Ansi Function ConsultarEstado Lib "EpsonFiscalInterface.dll" (ByVal id_consulta As Integer, ByRef respuesta As Integer) As Integer

    ''' <summary>
    ''' The setter takes the line number and text, and ConsultarEncabezado reads the same numbered
    ''' line back into a StringBuilder. EstablecerCola and ConsultarCola follow the same pattern.
    ''' </summary>
    Private Declare Ansi Function EstablecerEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Integer,
                                            ByRef descripcion As String) As Integer

    Private Declare Ansi Function ConsultarEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Integer,
                                            ByVal respuesta As Text.StringBuilder,
                                            ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function EstablecerCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Integer,
                                            ByRef descripcion As String) As Integer

    Private Declare Ansi Function ConsultarCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Integer,
                                            ByVal respuesta As Text.StringBuilder,
                                            ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function EstablecerFechaHora Lib "EpsonFiscalInterface.dll" (ByRef fecha_hora As String) As Integer

    Private Declare Ansi Function ConsultarFechaHora Lib "EpsonFiscalInterface.dll" (ByVal respuesta As Text.StringBuilder,
                                            ByVal respuesta_largo_maximo As Integer) As Integer

    Private Declare Ansi Function ImprimirAuditoria Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                          ByRef desde As String,
                          ByRef hasta As String) As Integer

    Private Declare Ansi Function Descargar Lib "EpsonFiscalInterface.dll" (ByRef desde As String,
                                      ByRef hasta As String,
                                      ByRef path As String) As Integer

    Private Declare Ansi Function DescargarPeriodoPendiente Lib "EpsonFiscalInterface.dll" (ByRef path As String) As Integer

    ''' <summary>
    ''' The identifier keeps the DLL's exported spelling, so renaming it to the expected spelling
    ''' breaks the entry-point lookup unless an Alias with the exported name is added.
    ''' </summary>
    Private Declare Ansi Function ConfimarDescarga Lib "EpsonFiscalInterface.dll" (ByRef hasta As String) As Integer

    Private Declare Ansi Function ConsultarFechaPrimerJornadaPendiente Lib "EpsonFiscalInterface.dll" (ByVal respuesta_periodo_pendiente As Text.StringBuilder,
                                            ByVal respuesta_periodo_pendiente_largo_maximo As Integer) As Integer

    ''' <summary>
    ''' Arguments are matched by position, so the five text fields must stay in this order. The two
    ''' Integer arguments take an ID_TIPO_DOCUMENTO_ code and an ID_RESPONSABILIDAD_IVA_ code.
    ''' </summary>
    Private Declare Ansi Function CargarDatosCliente Lib "EpsonFiscalInterface.dll" (ByRef nombre_o_razon_social1 As String,
                                               ByRef nombre_o_razon_social2 As String,
                                               ByRef domicilio1 As String,
                                               ByRef domicilio2 As String,
                                               ByRef domicilio3 As String,
                                               ByVal id_tipo_documento As Integer,
                                               ByRef numero_documento As String,
                                               ByVal id_responsabilidad_iva As Integer) As Integer

    Private Declare Ansi Function CargarComprobanteAsociado Lib "EpsonFiscalInterface.dll" (ByRef descripcion As String) As Integer

    Private Declare Ansi Function AbrirComprobante Lib "EpsonFiscalInterface.dll" (ByVal id_tipo_documento As Integer) As Integer

    Private Declare Ansi Function CargarTextoExtra Lib "EpsonFiscalInterface.dll" (ByRef descripcion As String) As Integer

    ''' <summary>
    ''' Quantities and prices cross as text, so the caller's number formatting decides what the DLL
    ''' receives. For example, 12.5 formats as "12,5" under a comma-decimal culture but as "12.5"
    ''' with CultureInfo.InvariantCulture.
    ''' </summary>
    Private Declare Ansi Function ImprimirItem Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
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

    Private Declare Ansi Function ImprimirTextoLibre Lib "EpsonFiscalInterface.dll" (ByRef descripcion As String) As Integer

    ''' <summary>
    ''' The amount is a String, formatted the same way as the ImprimirItem quantities. The
    ''' id_modificador takes one of the 400 to 402 constants.
    ''' </summary>
    Private Declare Ansi Function CargarAjuste Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                         ByVal descripcion As String,
                                         ByVal monto As String,
                                         ByVal id_tasa_iva As Integer,
                                         ByVal codigo_interno As String) As Integer

    Private Declare Ansi Function CargarOtrosTributos Lib "EpsonFiscalInterface.dll" (ByVal codigo_otros_tributos As Integer,
                                                ByRef descripcion As String,
                                                ByRef monto As String,
                                                ByVal id_tasa_iva As Integer) As Integer

    ''' <summary>
    ''' This call has eight positional arguments. The accent in descripción_cupones does not matter
    ''' to marshaling, because native code sees only order and type. Installments pass as a plain
    ''' Integer, for example 3, while the amount is text.
    ''' </summary>
    Private Declare Ansi Function CargarPago Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Integer,
                                        ByVal codigo_forma_pago As Integer,
                                        ByVal cantidad_cuotas As Integer,
                                        ByVal monto As String,
                                        ByVal descripción_cupones As String,
                                        ByVal descripcion As String,
                                        ByVal descripcion_extra1 As String,
                                        ByVal descripcion_extra2 As String) As Integer

    Private Declare Ansi Function ImprimirSubtotal Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function CerrarComprobante Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ImprimirCierreX Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ImprimirCierreZ Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function CargarLogo Lib "EpsonFiscalInterface.dll" (ByRef path As String) As Integer

    Private Declare Ansi Function EliminarLogo Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function EnviarComando Lib "EpsonFiscalInterface.dll" (ByRef comando As String) As Integer

    ''' <summary>
    ''' The output buffer is raw unmanaged memory the caller allocates and frees.
    ''' largo_buffer_salida must not exceed that allocation, and largo_final_buffer_salida returns
    ''' how many bytes were filled, which is how much the caller should read.
    ''' </summary>
    Private Declare Ansi Function ObtenerRespuesta Lib "EpsonFiscalInterface.dll" (ByVal buffer_salida As IntPtr,
                                ByVal largo_buffer_salida As Integer,
                                ByRef largo_final_buffer_salida As Integer) As Integer

    Private Declare Ansi Function ObtenerCodigoRetorno Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ObtenerEstadoFiscal Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ObtenerEstadoImpresora Lib "EpsonFiscalInterface.dll" () As Integer

    ''' <summary>
    ''' The field count returned here bounds the numero_campo values passed to
    ''' ObtenerRespuestaExtendida. Each field is copied into its own caller-owned buffer using the
    ''' same length in and length out pattern as ObtenerRespuesta.
    ''' </summary>
    Private Declare Ansi Function ObtenerCantidadCamposRespuestaExtendida Lib "EpsonFiscalInterface.dll" () As Integer

    Private Declare Ansi Function ObtenerRespuestaExtendida Lib "EpsonFiscalInterface.dll" (ByVal numero_campo As Integer,
                                 ByVal buffer_salida As IntPtr,
                                 ByVal largo_buffer_salida As Integer,
                                 ByRef largo_final_buffer_salida As Integer) As Integer

#End Region
End Class
