' Designer half of the Caja form: it holds the label, grid, group box and button controls, arrays
' and strings for printer and fiscal data, and a Dispose override that frees the designer
' component container before the base Form cleanup.
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.Services
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FiscalNET
Imports iTextSharp.text.pdf
Imports MySql.Data.MySqlClient
Imports Google.Apis.Drive.v2
Imports Gma.QrCodeNet.Encoding
Imports Gma.QrCodeNet.Encoding.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Web

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Caja
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form cleanup run even if disposing the component container
        ' throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), and
            ' only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Tipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Informacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button

    ''' <summary>
    ''' VB array bounds give the upper index, so IMP has four slots, 0 to 3.
    ''' </summary>
    Dim IMP(3) As Double
    Dim strImpresora, strTipoImpresora As String    'Comando de impresion para modelos antiguos
    ''' <summary>
    ''' Ten entries, indexes 0 to 9.
    ''' </summary>
    Dim DatosFiscales(9) As String      'datos para modelo fiscal nuevo
    Dim TipoAfip As String

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
