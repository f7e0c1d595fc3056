Imports System.Globalization
Imports System.Threading

''' <summary>NotaDebito: a debit note B authorized by AFIP (the stand-in in stubs/Afip), its PDF and its CompAfip row.</summary>
Public Class NotaDebitoTests
    Implements IDisposable

    ''' <summary>
    ''' Seller data for the note. {0} fills Velocidad, which Preparar sets; the Monotributo test
    ''' sets it to Monotributo to drop IVA.
    ''' </summary>
    Const Parametros = "UPDATE Parametros SET Cuit = '20-12345678-6', Ralvatix = 'Ralva SA', Nombre = 'RalvaTix Centro', " &
                       "Dir1 = 'Av. Corrientes 1234', Dir2 = 'CABA', IIBB = '901-123456-7', InicioAct = '01/03/2015', " &
                       "Impresora = 'AFIP ELECTRONICA FACT', Puerto = '2', PuntoVta = '2', Velocidad = '{0}';"
    ' The certificate that the program reads as C:\certificado.pfx: Mono 6.8's MONO_IOMAP makes that C:/certificado.pfx
    ' under the current folder.
    Private ReadOnly Certificado As String = Path.Combine(Environment.CurrentDirectory, "C:", "certificado.pfx")
    ''' <summary>
    ''' Shared, so openssl runs once for the whole class; each test instance only writes the bytes
    ''' to disk.
    ''' </summary>
    Private Shared Pfx As Byte()
    ''' <summary>
    ''' The local AFIP service for this test, on its own port, which records logins and authorized
    ''' notes.
    ''' </summary>
    Private ReadOnly Afip As Afip.Servidor
    ''' <summary>
    ''' PDF paths a test expects; Dispose deletes them.
    ''' </summary>
    Private ReadOnly Pdfs As New List(Of String)

    Public Sub New()
        If Pfx Is Nothing Then Pfx = CrearCertificado("CUIT 20123456786")
        Directory.CreateDirectory(Path.GetDirectoryName(Certificado))
        File.WriteAllBytes(Certificado, Pfx)
        ' A random port from 20000 to 39999, since Next excludes its upper bound.
        Dim Puerto = New Random().Next(20000, 40000)
        Afip = New Afip.Servidor("http://127.0.0.1:" & Puerto & "/")
        Afip.Iniciar()
        ' Three credit notes B (type 8) and four debit notes B (type 7) issued before at point of sale 2.
        Afip.FijarUltimo(2, 8, 3)
        ' Debit notes up to number 4 already exist, so the next debit note is number 5, which the
        ' tests expect.
        Afip.FijarUltimo(2, 7, 4)
        ' Both web service settings point at the local server: the login service first, then the
        ' invoicing service.
        Global.DrateZo.My.MySettings.Default("RalvaTix_ar_gov_afip_wsaa_LoginCMSService") = "http://127.0.0.1:" & Puerto & "/ws/services/LoginCms"
        Global.DrateZo.My.MySettings.Default("DrateZo_WSFE_Service") = "http://127.0.0.1:" & Puerto & "/wsfev1/service.asmx"
        ' As the program starts: no ticket yet.
        Funcionesbd.Login = Nothing
        Funcionesbd.Tok = Nothing
        Funcionesbd.Sig = Nothing
        Funcionesbd.Vencimiento = Nothing
    End Sub

    ''' <summary>
    ''' Stops the server, then removes the files, and removes each folder only if it ended up empty,
    ''' so a folder with other content is left.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Afip.Detener()
        File.Delete(Certificado)
        For Each Archivo In Pdfs
            File.Delete(Archivo)
        Next
        For Each Carpeta In {Path.GetDirectoryName(Certificado), Path.Combine(Application.StartupPath, "Facturas")}
            If Directory.Exists(Carpeta) AndAlso Not Directory.EnumerateFileSystemEntries(Carpeta).Any() Then Directory.Delete(Carpeta)
        Next
    End Sub

    ''' <summary>A self-signed certificate for the CUIT, as a .pfx in the legacy encryption that Mono reads.</summary>
    Private Shared Function CrearCertificado(Serie As String) As Byte()
        ' A fresh temporary folder, removed in Finally even when openssl or the read fails.
        Dim Dir = Path.Combine(Path.GetTempPath(), "dratezo-cert-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        Try
            ' First a self-signed key and certificate whose subject carries Serie as serialNumber,
            ' then both packed into c.pfx with SHA1 and 3DES.
            For Each Args In {"req -x509 -newkey rsa:2048 -nodes -keyout k.pem -out c.pem -days 30 -subj ""/C=AR/O=Prueba/CN=dratezo/serialNumber=" & Serie & """",
                              "pkcs12 -export -in c.pem -inkey k.pem -out c.pfx -passout pass:CERT_PASSWORD -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1"}
                Using P = Process.Start(New ProcessStartInfo("openssl", Args) With {.WorkingDirectory = Dir, .UseShellExecute = False, .RedirectStandardError = True})
                    ' Standard error is read to the end before WaitForExit, so a full pipe cannot
                    ' block openssl.
                    P.StandardError.ReadToEnd()
                    P.WaitForExit()
                End Using
            Next
            Return File.ReadAllBytes(Path.Combine(Dir, "c.pfx"))
        Finally
            Directory.Delete(Dir, True)
        End Try
    End Function

    Private Shared ReadOnly Property Principal As MDIParent1
        Get
            Return Global.DrateZo.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>Prepares the database and the main window as a login would.</summary>
    Private Shared Function Preparar(Optional Velocidad As String = "") As String
        Dim ci As New CultureInfo("es-ES")
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = ci
        ' Velocidad fills the {0} in Parametros; the returned file is the database the checks
        ' read.
        Dim Archivo = Base.Preparar(String.Format(Parametros, Velocidad))
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = "1"
        Principal.Show()
        ' The program's folder holds Facturas.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Facturas"))
        Return Archivo
    End Function

    ''' <summary>Opens NotaDebito from the menu and generates the note for the credit note and amount.</summary>
    Private Function Generar(NotaCredito As String, Importe As String) As NotaDebito
        Principal.NotaDebitoToolStripMenuItem.PerformClick()
        ' Single throws if no NotaDebito is open or if more than one is, so a test that generates
        ' several notes closes each one first.
        Dim F = Application.OpenForms.OfType(Of NotaDebito)().Single()
        F.txtNumNotaCred.Text = NotaCredito
        F.txtImporteTotal.Text = Importe
        F.btnGenerar.PerformClick()
        Return F
    End Function

    Private Function Pdf(Numero As Integer) As String
        ' The PDF name is the CUIT, then 007, 002 and the number in eight digits, so Pdf(5) ends
        ' in 00700200000005.pdf. The path is listed for Dispose whether or not the file exists.
        Dim Archivo = Path.Combine(Application.StartupPath, "Facturas", "20-12345678-6007002" & Numero.ToString("00000000") & ".pdf")
        Pdfs.Add(Archivo)
        Return Archivo
    End Function

    <Fact>
    Public Sub Generar_AutorizaLaNotaDeDebitoBEscribeElPdfYRegistraCompAfip()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Preparar()
                        Dim F = Generar("2", "1210")

                        ' The first note takes a single WSAA login.
                        Assert.Equal(1, Afip.Logins)
                        Dim C = Afip.Autorizados.Single()
                        ' Type 7, point of sale 2, and number 5, which is the last number 4 plus
                        ' one.
                        Assert.Equal({7, 2, 5}, {C.CbteTipo, C.PtoVta, CInt(C.Numero)})
                        ' The associated credit note as type-point-number: type 8, point 2, and
                        ' number 2 as typed in the form.
                        Assert.Equal({"8-2-2"}, C.Asociados)
                        Assert.Equal(5, C.CondicionIVAReceptorId)
                        ' The total of 1210 splits into 1000 net and 210 IVA, which is 21% of the
                        ' net.
                        Assert.Equal({1210.0, 1000.0, 210.0}, {C.ImpTotal, C.ImpNeto, C.ImpIVA})

                        Dim Fila = Base.Consultar(Archivo, "SELECT * FROM CompAfip").Rows.Cast(Of DataRow)().Single()
                        Assert.Equal("007", Fila("TipoComp"))
                        Assert.Equal({1000.0, 210.0, 1210.0}, {CDbl(Fila("Neto")), CDbl(Fila("Iva")), CDbl(Fila("Total"))})
                        ' The CompAfip row carries back the CAE and due date that the service
                        ' returned.
                        Assert.Equal({C.CAE, C.CAEFchVto, "2", "5", "96", "1"}, {Fila("CAE"), Fila("VencCAE"), Fila("PuntoVta"), Fila("NumeroComp"), Fila("TipoDoc"), Fila("NumDoc")})
                        ' The bar code: CUIT, type, point of sale, CAE, due date and the check digit.
                        Assert.Matches("^2012345678600700002" & C.CAE & C.CAEFchVto & "\d$", CStr(Fila("CodBarras")))
                        ' The ticket is kept for the next notes.
                        Assert.NotEqual("", Base.Valor(Archivo, "SELECT Token FROM FactElectronica"))
                        ' The stored expiry is compared as a string with now in the sortable "s"
                        ' form, so it must read later than now.
                        Assert.True(Base.Valor(Archivo, "SELECT Vencimiento FROM FactElectronica") > Date.Now.ToString("s"))

                        ' Only the size is checked: the written PDF must be over 1000 bytes.
                        Assert.True(File.ReadAllBytes(Pdf(5)).Length > 1000)
                        ' The QR gives this debit note: type 7, number 5.
                        Dim Qr = Text.Encoding.ASCII.GetString(Convert.FromBase64String(F.QrCodeImgControl1.Text.Replace("https://www.afip.gob.ar/fe/qr/?p=", "")))
                        Assert.Contains("""tipoCmp"":7,""nroCmp"":5,""importe"":1210.0", Qr)
                        Assert.Contains("""fecha"":""" & Date.Today.ToString("yyyy-MM-dd") & """", Qr)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Ticket_SeReusaEnLaSesionYTrasReiniciarSeTomaDeFactElectronica()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Preparar()
                        ' Each form is closed, so Generar's Single finds only the new one.
                        Generar("1", "100").Close()
                        Generar("2", "200").Close()
                        ' The second note reused the ticket held in memory, so there is still one
                        ' login.
                        Assert.Equal(1, Afip.Logins)
                        ' The program starts again: WSAA refuses a new ticket while the one it issued is valid, and the
                        ' note goes out with the ticket kept in FactElectronica.
                        Funcionesbd.Login = Nothing
                        Funcionesbd.Tok = Nothing
                        Funcionesbd.Sig = Nothing
                        Funcionesbd.Vencimiento = Nothing
                        Generar("3", "300")
                        ' Still one login, so no new ticket was requested for the third note.
                        Assert.Equal(1, Afip.Logins)
                        ' The numbers follow on from 4 as 5, 6 and 7, both at the service and in
                        ' CompAfip in insertion order.
                        Assert.Equal({5L, 6L, 7L}, Afip.Autorizados.Select(Function(c) c.Numero))
                        Assert.Equal({"5", "6", "7"}, Base.Consultar(Archivo, "SELECT NumeroComp FROM CompAfip ORDER BY Id").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
                        ' These calls only register the three PDFs for deletion.
                        Pdf(5) : Pdf(6) : Pdf(7)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Monotributo_EnviaElTotalComoNetoSinIva()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Preparar("Monotributo")
                        Generar("3", "1210")
                        Dim C = Afip.Autorizados.Single()
                        ' Under Monotributo the whole 1210 is sent as net, with 0 IVA and no rate
                        ' lines.
                        Assert.Equal({1210.0, 1210.0, 0.0}, {C.ImpTotal, C.ImpNeto, C.ImpIVA})
                        Assert.Equal(0, C.Alicuotas)
                        Assert.Equal(1, Base.Valor(Archivo, "SELECT COUNT(*) FROM CompAfip"))
                        Assert.True(File.Exists(Pdf(5)))
                    End Sub)
    End Sub

    <Fact>
    Public Sub RechazoDeAfip_MuestraSusObservacionesYNoRegistraNada()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Preparar()
                        ' Credit note 9 was never issued at point of sale 2.
                        Generar("9", "500")
                        ' The last credit note issued is 3, so 9 is refused. The service's
                        ' observation and its code are shown in one message ending in a line
                        ' break.
                        Assert.Equal({"Error para realizar comprobante: Obs: El comprobante asociado no existe: tipo 8, punto de venta 2, numero 9. (10153)" & vbCrLf}, Vistos)
                        Assert.Empty(Afip.Autorizados)
                        Assert.Equal(0, Base.Valor(Archivo, "SELECT COUNT(*) FROM CompAfip"))
                        ' Nothing was authorized, so there is no CompAfip row and no PDF for
                        ' number 5.
                        Assert.False(File.Exists(Pdf(5)))
                    End Sub)
    End Sub
End Class
