' Form state for searching sales: fiscal printer objects, text attributes, fiscal data buffers and
' a service URL read from settings, plus construction and disposal.
Imports System.Drawing.Printing
Imports System.Security
Imports MySql.Data.MySqlClient
Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    Public g_objIFiscal As New FiscalNET.EpsonTicket
    Private Property hasar As New hfl.argentina.HasarImpresoraFiscalRG3561
    Private estilo As New hfl.argentina.Hasar_Funcs.AtributosDeTexto
    Private pos As Long = 1
    ''' <summary>
    ''' Bounds are upper indexes, so these hold 10, 4 and 8 strings.
    ''' </summary>
    Dim DatosFiscales(9), FF(3), Fdatos(7) As String
    Dim F As New Factura
    Dim retorno As Integer = 0
    ''' <summary>
    ''' Read once per form instance.
    ''' </summary>
    Dim url As String = My.Settings.RalvaTix_ar_gov_afip_wsaa_LoginCMSService

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally disposes the base form even if component disposal throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms

End Class
