Imports System.Globalization
Imports System.Threading
Imports ClosedXML.Excel

''' <summary>CierreZ: the Z closing on the fiscal printer set in Parametros (stand-ins in stubs/), and the day's mails.</summary>
Public Class CierreZTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format gives each test instance its own temp folder, so runs never share
    ''' printer or mail output; Dispose deletes the whole tree.
    ''' </summary>
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "dratezo-z-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Placed in DRATEZO_FISCAL by the constructor; the tests read its lines to see what the
    ''' printer path wrote, and a missing file means nothing reached any printer.
    ''' </summary>
    Private ReadOnly Diario As String = Path.Combine(Carpeta, "fiscal.txt")
    ''' <summary>
    ''' Set as the CorreoCarpeta setting; each file found here counts as one sent mail, so an empty
    ''' folder means nothing was sent.
    ''' </summary>
    Private ReadOnly Correos As String = Path.Combine(Carpeta, "correo")
    ''' <summary>
    ''' Field initializers run before the constructor body changes the current directory, so this
    ''' holds the folder that Dispose must return to.
    ''' </summary>
    Private ReadOnly Anterior As String = Environment.CurrentDirectory

    Public Sub New()
        ' Mono 6.8 turns C:\descargas\x into C:/descargas/x under the current folder, and c:\descargas\x into c:/descargas/x:
        ' the program runs in a folder of its own where c: is C:, as drive letters are one on Windows.
        Directory.CreateDirectory(Path.Combine(Carpeta, "C:", "descargas"))
        ' With ln -s the relative target C: resolves against the link's own folder, so c: points
        ' at Carpeta/C: and both spellings reach the same descargas folder; WaitForExit makes sure
        ' the link exists before any test runs.
        Diagnostics.Process.Start("ln", "-s C: """ & Path.Combine(Carpeta, "c:") & """").WaitForExit()
        ' The current directory belongs to the whole process, which is why Dispose puts it back.
        Environment.CurrentDirectory = Carpeta
        Directory.CreateDirectory(Correos)
        Environment.SetEnvironmentVariable("DRATEZO_FISCAL", Diario)
        ' This writes to the shared default settings object, so it outlives the test unless
        ' Dispose clears it.
        Global.DrateZo.My.MySettings.Default("CorreoCarpeta") = Correos
    End Sub

    ''' <summary>
    ''' The current directory is restored before the delete, so Carpeta is no longer the working
    ''' folder when it is removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = Anterior
        Environment.SetEnvironmentVariable("DRATEZO_FISCAL", Nothing)
        Global.DrateZo.My.MySettings.Default("CorreoCarpeta") = ""
        ' Recursive, so the link, the workbooks, the printer file and the mails all go in one
        ' call.
        Directory.Delete(Carpeta, True)
    End Sub

    ''' <summary>
    ''' The My.Forms default instance gives back the same object until it is disposed, so the tests
    ''' and the menu handler act on one main window.
    ''' </summary>
    Private Shared ReadOnly Property Principal As MDIParent1
        Get
            Return Global.DrateZo.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>The shop's Parametros, and the connections, culture and labels that a login leaves.</summary>
    Private Shared Sub Preparar(Impresora As String, Optional Puerto As String = "1", Optional IP As String = "10.0.0.5", Optional EnvioInfo As String = "NO")
        ' The sender, password and recipient mail fields are filled so that the sending path has
        ' what it needs, and the envío test later asserts the recipient; Velocidad is fixed at
        ' 9600 for every printer.
        Base.Preparar("UPDATE Parametros SET Impresora = '" & Impresora & "', Puerto = '" & Puerto & "', IP = '" & IP & "', Velocidad = '9600', " &
                      "EnvioInfo = '" & EnvioInfo & "', mailn = 'tienda@example.com', mailc = 'clave', mailm = 'duenio@example.com', Licencia = 'Tienda Uno';")
        ' Every CStr(Date) later in the test follows this pattern, so inserted Fecha values come
        ' out as dd/MM/yyyy, for example 05/03/2025.
        Dim ci As New CultureInfo("es-ES")
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = ci
        ' LoginTests shows a successful login leaving these same two values on the main window.
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = "1"
    End Sub

    ''' <summary>Cierre Z from the main window's menu; returns the form that it opens.</summary>
    Private Shared Function AbrirDesdeElMenu() As CierreZ
        ' The instance is taken before the click so the test keeps the exact object the menu
        ' shows; once it closes, My.Forms would hand out a fresh one, and IsDisposed could not be
        ' checked on it.
        Dim F = Global.DrateZo.My.MyProject.Forms.CierreZ
        Principal.Show()
        ' PerformClick runs the handler synchronously, so the whole Z flow, including its modal
        ' prompts, has finished before the function returns.
        Principal.CierreZToolStripMenuItem.PerformClick()
        Return F
    End Function

    ''' <summary>
    ''' Serial printers are expected to log puerto=1, HASAR 2GEN logs the IP with port 300, and for
    ''' AFIP ELECTRONICA the Nothing row expects no printer file at all, though the form still
    ''' closes.
    ''' </summary>
    <Theory>
    <InlineData("EPSON 1GEN", "EpsonTicket Z 1 puerto=1 ")>
    <InlineData("HASAR 1GEN", "HASAR Z 1 puerto=1 ")>
    <InlineData("HASAR 2GEN", "HasarImpresoraFiscalRG3561 Z 1 ip=10.0.0.5:300 ")>
    <InlineData("EPSON 2GEN", "EpsonFiscalInterface Z 1 puerto=1 ")>
    <InlineData("AFIP ELECTRONICA", Nothing)>
    Public Sub CierreZDesdeElMenu_LaImpresoraDeParametrosImprimeLaZ(Impresora As String, Z As String)
        Ui.Ejecutar(Sub()
                        Preparar(Impresora)
                        Dim F = AbrirDesdeElMenu()
                        ' Nothing is queued in Respuestas here; as SinConfirmar shows by queueing
                        ' No, the prompt then goes ahead with the Z.
                        Assert.Equal({"Esta seguro que desea realizar el cierre Z"}, Vistos)
                        If Z Is Nothing Then
                            Assert.False(File.Exists(Diario))
                        Else
                            ' Single() fails unless exactly one line was written, and StartsWith
                            ' leaves the end of that line free.
                            Assert.StartsWith(Z, File.ReadAllLines(Diario).Single())
                        End If
                        Assert.True(F.IsDisposed)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Empty Puerto and IP make the connection fail; EnvioInfo is SI so a mail would appear if the
    ''' flow kept going after the error.
    ''' </summary>
    <Theory>
    <InlineData("EPSON 1GEN", "Error en la Apertura del puerto")>
    <InlineData("HASAR 1GEN", "Error en Impresión Fiscal")>
    <InlineData("HASAR 2GEN", "Código: ")>
    <InlineData("EPSON 2GEN", "1")>
    Public Sub ImpresoraSinPuertoNiIP_MuestraElErrorYNoImprimeNiEnvia(Impresora As String, Mensaje As String)
        Ui.Ejecutar(Sub()
                        Preparar(Impresora, Puerto:="", IP:="", EnvioInfo:="SI")
                        AbrirDesdeElMenu()
                        ' One message for the confirmation and one for the error, and nothing
                        ' after that.
                        Assert.Equal(2, Vistos.Count)
                        Assert.StartsWith(Mensaje, Vistos(1))
                        Assert.False(File.Exists(Diario))
                        Assert.Empty(Directory.GetFiles(Correos))
                    End Sub)
    End Sub

    <Theory>
    <InlineData("HASAR 2GEN", "Código: ")>
    <InlineData("EPSON 2GEN", "3")>
    Public Sub ImpresoraQueRechazaElCierre_MuestraElErrorYNoEnvia(Impresora As String, Mensaje As String)
        Ui.Ejecutar(Sub()
                        Preparar(Impresora, EnvioInfo:="SI")
                        ' The printer holds a document that a sale left open, so it refuses the Z.
                        Dim F = Global.DrateZo.My.MyProject.Forms.CierreZ
                        ' The field is private to each instance, hence NonPublic Or Instance; it
                        ' is read from the default CierreZ instance, which is the same one the
                        ' menu click opens.
                        Dim Hasar = CType(GetType(CierreZ).GetField("_hasar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F), hfl.argentina.HasarImpresoraFiscalRG3561)
                        If Impresora = "HASAR 2GEN" Then
                            ' Same IP as Preparar and the port 300 that the HASAR 2GEN line
                            ' expects, so the open document sits on the connection the Z will use.
                            Hasar.conectar("10.0.0.5", 300)
                            Hasar.AbrirDocumento(hfl.argentina.HasarImpresoraFiscalRG3561.TiposComprobante.TICKET_NC)
                        Else
                            ' For EPSON the open document goes through DocumentoEpson, keyed by
                            ' the CierreZ type; the Finally block closes it again.
                            DocumentoEpson.Dejar(GetType(CierreZ), 83)
                        End If
                        Try
                            AbrirDesdeElMenu()
                            Assert.Equal(2, Vistos.Count)
                            Assert.StartsWith(Mensaje, Vistos(1))
                            ' Opening the document may already have written lines, so the check is
                            ' that none of them is a Z line, not that the file is absent.
                            Assert.DoesNotContain(File.ReadAllLines(Diario), Function(l) l.Contains(" Z "))
                            Assert.Empty(Directory.GetFiles(Correos))
                        Finally
                            ' Only the EPSON case needs closing here; the HASAR document lives on
                            ' the form's own object.
                            If Impresora = "EPSON 2GEN" Then
                                DocumentoEpson.Cerrar(GetType(CierreZ))
                            End If
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub SinConfirmar_NoImprimeNiEnviaYSeCierra()
        Ui.Ejecutar(Sub()
                        Preparar("EPSON 2GEN", EnvioInfo:="SI")
                        ' A No answer to the confirmation should stop both printing and sending.
                        Respuestas.Enqueue(DialogResult.No)
                        Dim F = AbrirDesdeElMenu()
                        Assert.Equal({"Esta seguro que desea realizar el cierre Z"}, Vistos)
                        Assert.False(File.Exists(Diario))
                        Assert.Empty(Directory.GetFiles(Correos))
                        Assert.True(F.IsDisposed)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ZConEnvioInfo_PideElNumeroYEnviaLasVentasYLaCajaDelDia()
        Ui.Ejecutar(Sub()
                        Preparar("EPSON 1GEN", EnvioInfo:="SI")
                        ' Two sales dated today and one dated yesterday, so the export must list
                        ' only ids 1 and 2.
                        For Each Venta In {({"1", CStr(Date.Now.Date)}), ({"2", CStr(Date.Now.Date)}), ({"3", CStr(Date.Now.Date.AddDays(-1))})}
                            Funcionesbd.SQL = "Insert into PagoVentas (IdVenta, Fecha, Hora, TotalFinal, PagoEfectivo, TipoFact) values ('" & Venta(0) & "','" & Venta(1) & "','10:00:00','100','100','Fiscal')"
                            Funcionesbd.Conectarse()
                        Next
                        ' One cash movement today and one yesterday; only the first should reach
                        ' the Caja workbook.
                        For Each Mov In {({"Cambio", CStr(Date.Now.Date)}), ({"Ayer", CStr(Date.Now.Date.AddDays(-1))})}
                            Funcionesbd.SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                            Funcionesbd.SQL = Funcionesbd.SQL & "values ('0','" & Mov(1) & "','" & TimeString & "','" & Mov(0) & "','Efectivo','50','0','NO','ana')"
                            Funcionesbd.Conectarse()
                        Next
                        ' Answers the Z number prompt; the 17 comes back in the second mail's
                        ' subject.
                        Entradas.Enqueue("17")
                        AbrirDesdeElMenu()
                        Assert.Equal({"Esta seguro que desea realizar el cierre Z", "Ingrese el numero de Z", "Envío de información correcto"}, Vistos)
                        Assert.StartsWith("EpsonTicket Z 1 ", File.ReadAllLines(Diario).Single())
                        ' The form writes to C:\descargas, which the constructor's folder and link
                        ' send to Carpeta/C:/descargas.
                        Using Libro As New XLWorkbook(Path.Combine(Carpeta, "C:", "descargas", "ventas.xlsx"))
                            Dim Hoja = Libro.Worksheet("Ventas")
                            Assert.Equal("IdVenta", Hoja.Cell(1, 1).GetString())
                            ' Skip(1) drops the header row that the previous line checks.
                            Assert.Equal({"1", "2"}, Hoja.Column(1).CellsUsed().Skip(1).Select(Function(c) c.GetString()))
                        End Using
                        Using Libro As New XLWorkbook(Path.Combine(Carpeta, "C:", "descargas", "Caja.xlsx"))
                            Dim Hoja = Libro.Worksheet("Caja")
                            ' Column 5 holds the header and then only today's movement.
                            Assert.Equal({"Descripcion", "Cambio"}, Hoja.Column(5).CellsUsed().Select(Function(c) c.GetString()))
                        End Using
                        Dim Mails = Directory.GetFiles(Correos).Select(Function(f) File.ReadAllText(f)).ToList()
                        Assert.Equal(2, Mails.Count)
                        ' The first subject has to end right after DrateZo, which tells it apart
                        ' from the Z subject that carries the number.
                        Assert.Single(Mails, Function(m) m.Contains("Subject: Envio Automatico DrateZo" & vbCrLf) AndAlso m.Contains("ventas.xlsx"))
                        Assert.Single(Mails, Function(m) m.Contains("Subject: Envio Automatico DrateZo. Cierre Z numero 17") AndAlso m.Contains("Caja.xlsx"))
                        Assert.All(Mails, Sub(m) Assert.Contains("To: duenio@example.com", m))
                    End Sub)
    End Sub
End Class
