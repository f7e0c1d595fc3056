Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSFE

''' <summary>
''' SOAP client for AFIP's electronic invoicing service WSFEv1: the last authorized number and the CAE request.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.3761.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class Service
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' The default URL comes from application settings; a caller can set Url before making a call.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.Url = My.MySettings.Default.DrateZo_WSFE_Service
    End Sub

    ''' <summary>
    ''' Invoke serializes Auth and FeCAEReq as wrapped document/literal elements in the FEV1
    ''' namespace; a SOAP fault from the server surfaces as a SoapException rather than as a result.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECAESolicitar", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function FECAESolicitar(ByVal Auth As FEAuthRequest, ByVal FeCAEReq As FECAERequest) As FECAEResponse
        Dim results() As Object = Me.Invoke("FECAESolicitar", New Object() {Auth, FeCAEReq})
        Return CType(results(0),FECAEResponse)
    End Function

    ''' <summary>
    ''' The next voucher to request is CbteNro + 1 for the same PtoVta and CbteTipo: if this returns
    ''' 41, FECAESolicitar must send CbteDesde = CbteHasta = 42.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ar.gov.afip.dif.FEV1/FECompUltimoAutorizado", RequestNamespace:="http://ar.gov.afip.dif.FEV1/", ResponseNamespace:="http://ar.gov.afip.dif.FEV1/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function FECompUltimoAutorizado(ByVal Auth As FEAuthRequest, ByVal PtoVta As Integer, ByVal CbteTipo As Integer) As FERecuperaLastCbteResponse
        Dim results() As Object = Me.Invoke("FECompUltimoAutorizado", New Object() {Auth, PtoVta, CbteTipo})
        Return CType(results(0),FERecuperaLastCbteResponse)
    End Function
End Class

''' <summary>
''' Token and Sign come from a WSAA login ticket, and Cuit must belong to the certificate that
''' obtained it.
''' </summary>
<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FEAuthRequest
    Public Property Token() As String
    Public Property Sign() As String
    Public Property Cuit() As Long
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAERequest
    Public Property FeCabReq() As FECAECabRequest
    ''' <summary>
    ''' Each FECAEDetRequest in the array is written as one item element; Nothing entries are left
    ''' out rather than written as nil.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property FeDetReq() As FECAEDetRequest()
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAECabRequest
    Public Property CantReg() As Integer
    Public Property PtoVta() As Integer
    Public Property CbteTipo() As Integer
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAEDetRequest
    Public Property Concepto() As Integer
    Public Property DocTipo() As Integer
    Public Property DocNro() As Long
    Public Property CbteDesde() As Long
    Public Property CbteHasta() As Long
    ''' <summary>
    ''' Written as yyyyMMdd.
    ''' </summary>
    Public Property CbteFch() As String
    ''' <summary>
    ''' XmlSerializer writes Double values culture-invariantly, with a dot as the decimal separator,
    ''' whatever the thread culture is.
    ''' </summary>
    Public Property ImpTotal() As Double
    Public Property ImpTotConc() As Double
    Public Property ImpNeto() As Double
    Public Property ImpOpEx() As Double
    Public Property ImpTrib() As Double
    Public Property ImpIVA() As Double
    Public Property MonId() As String
    Public Property MonCotiz() As Double
    ''' <summary>
    ''' XmlSerializer writes MonCotiz only when MonCotizSpecified is True, so setting MonCotiz alone
    ''' sends nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property MonCotizSpecified() As Boolean
    Public Property CondicionIVAReceptorId() As Integer
    ''' <summary>
    ''' Same pattern: CondicionIVAReceptorId is sent only when this flag is True.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property CondicionIVAReceptorIdSpecified() As Boolean
    ''' <summary>
    ''' Left as Nothing, the element is omitted; debit and credit notes need at least one associated
    ''' voucher.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property CbtesAsoc() As CbteAsoc()
    ''' <summary>
    ''' May be Nothing when ImpIVA is 0, because the Importe values must add up to ImpIVA and their
    ''' BaseImp values to ImpNeto.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property Iva() As AlicIva()
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class CbteAsoc
    Public Property Tipo() As Integer
    Public Property PtoVta() As Integer
    Public Property Nro() As Long
    ''' <summary>
    ''' Unlike FEAuthRequest.Cuit, this CUIT is a String.
    ''' </summary>
    Public Property Cuit() As String
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class AlicIva
    Public Property Id() As Integer
    Public Property BaseImp() As Double
    Public Property Importe() As Double
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FERecuperaLastCbteResponse
    Public Property CbteNro() As Integer
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAEResponse
    Public Property FeCabResp() As FECAECabResponse
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property FeDetResp() As FECAEDetResponse()
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property Events() As Evt()
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property Errors() As Err()
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAECabResponse
    ''' <summary>
    ''' "A" means all vouchers were approved, "R" means all were rejected, and "P" means some were
    ''' approved.
    ''' </summary>
    Public Property Resultado() As String
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class FECAEDetResponse
    Public Property CbteDesde() As Long
    <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
    Public Property Observaciones() As Obs()
    ''' <summary>
    ''' CAE is empty for a rejected voucher, and Observaciones then gives the reasons; CAEFchVto is
    ''' in yyyyMMdd form.
    ''' </summary>
    Public Property CAE() As String
    Public Property CAEFchVto() As String
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class Obs
    Public Property Code() As Integer
    Public Property Msg() As String
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class Err
    Public Property Code() As Integer
    Public Property Msg() As String
End Class

<System.SerializableAttribute(), System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ar.gov.afip.dif.FEV1/")>  _
Public Class Evt
    Public Property Code() As Integer
    Public Property Msg() As String
End Class

End Namespace
