Imports System.Globalization
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>BuscarVentas: search, X Producto, export and copy, view a sale, cancel, change payment and customer, fiscalize, reprint.</summary>
Public Class BuscarVentasTests
    Inherits DesdeElMenu
    Implements IDisposable

    ''' <summary>
    ''' Built as "yyyy-MM-dd 00:00:00" so they can be spliced into the seed SQL as literals; Antes
    ''' is three days back, outside a today-only search but inside the five-day window Ver uses.
    ''' </summary>
    Private Shared ReadOnly Hoy As String = Date.Today.ToString("yyyy-MM-dd 00:00:00")
    Private Shared ReadOnly Antes As String = Date.Today.AddDays(-3).ToString("yyyy-MM-dd 00:00:00")

    ' Products, and three sales as the sales screen leaves them: lines in Ventas, the payment in PagoVentas, the
    ' takings in Caja. Sale 1 (today, ana): 2 Shampoo and a Corte, cash; sale 2 (today, beto): a Tintura by card;
    ' sale 3 (three days ago, ana): a Shampoo, cash.
    Private Shared ReadOnly Datos As String =
        "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioRalvaTix, CantStock, ControlaStock) VALUES " &
        "('P1', '779001', 'Shampoo', 100, 40, 10, 'SI'), ('P2', '779002', 'Tintura', 250, 100, 5, 'SI'), " &
        "('P3', '', 'Corte', 300, 0, 0, 'NO'), ('P4', '779004', 'Crema', 80, 30, 7, 'SI');" &
        "INSERT INTO Ventas VALUES (1, '" & Hoy & "', 'P1', 'Shampoo', 2, 100, 0, 0, 100, 'Publico', 'ana', '-')," &
        "(1, '" & Hoy & "', 'P3', 'Corte', 1, 300, 0, 0, 300, 'Publico', 'ana', '-')," &
        "(2, '" & Hoy & "', 'P2', 'Tintura', 1, 250, 0, 0, 250, 'Publico', 'beto', 'C7')," &
        "(3, '" & Antes & "', 'P1', 'Shampoo', 1, 100, 0, 0, 100, 'Publico', 'ana', '-');" &
        "INSERT INTO PagoVentas VALUES (1, '" & Hoy & "', '10:00:00', 500, 0, 0, 0, 0, 500, 500, 0, 0, 'NO', 'Manual', '0', '-', '-', '-', '-', '')," &
        "(2, '" & Hoy & "', '11:00:00', 250, 0, 0, 0, 0, 250, 0, 250, 0, 'DEBITO', 'Manual', '0', 'MAESTRO', '123', '1', '-', 'regalo')," &
        "(3, '" & Antes & "', '09:00:00', 100, 0, 0, 0, 0, 100, 100, 0, 0, 'NO', 'Manual', '0', '-', '-', '-', '-', '');" &
        "INSERT INTO Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) VALUES " &
        "(1, '" & Hoy & "', '10:00:00', 'Venta de Productos o Servicios', 'Efectivo', 500, 0, 'NO', 'ana')," &
        "(2, '" & Hoy & "', '11:00:00', 'Tipo: DEBITO', 'Tarjeta', 250, 0, 'NO', 'beto')," &
        "(3, '" & Antes & "', '09:00:00', 'Venta de Productos o Servicios', 'Efectivo', 100, 0, '4', 'ana');" &
        "INSERT INTO Clientes VALUES ('C7', 'Lopez SA', '30712345679', 'Resp Inscripto', 900), ('C8', 'Perez Juan', '', 'Consumidor Final', 0);" &
        "INSERT INTO ClientesCC VALUES (2, 'C7', 250);" &
        "INSERT INTO TarjetasCredito VALUES ('VISA', 'SI'), ('AMEX', 'NO');" &
        "UPDATE Parametros SET Web = 'NO', Impresora = 'MANUAL', Cuit = '20-11111111-2', Ralvatix = 'Peluqueria Uno', Nombre = 'Uno SRL', PuntoVta = '3', Puerto = '3', QR = 'SI';"

    ' Sale 4 (today, ana), fiscal: invoice 45, 2 Tintura and a Corte less 10%, paid in cash and by credit card.
    Private Shared ReadOnly Fiscal As String =
        "INSERT INTO Ventas VALUES (4, '" & Hoy & "', 'P2', 'Tintura', 2, 650.25, 0, 0, 650.25, 'Publico', 'ana', '-')," &
        "(4, '" & Hoy & "', 'P3', 'Corte', 1, 300, 0, 0, 300, 'Publico', 'ana', '-');" &
        "INSERT INTO PagoVentas VALUES (4, '" & Hoy & "', '12:00:00', 1600.5, 10, 0, 0, 0, 1440.45, 440.45, 1000, 0, 'CREDITO', 'Fiscal', '45', 'VISA', '555', '3', '-', '');" &
        "INSERT INTO Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) VALUES " &
        "(4, '" & Hoy & "', '12:00:00', 'Venta de Productos o Servicios', 'Efectivo', 440.45, 0, 'NO', 'ana')," &
        "(4, '" & Hoy & "', '12:00:00', 'Tipo: CREDITO - VISA', 'Tarjeta', 1000, 0, 'NO', 'ana');"
    ' Its invoice B, as "Fiscalizar Vta" records it.
    Private Shared ReadOnly FacturaB As String =
        "INSERT INTO CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) " &
        "VALUES (4, '" & Hoy & "', '006', 1190.45, 250, 1440.45, '71000000000045', '20991231', '3', '45', 'https://www.afip.gob.ar/fe/qr/?p=e30=', '96', '1', '');"
    ' Sale 5 (today, ana, for Lopez SA): 230 Tinturas, a line each, cash.
    Private Shared ReadOnly Grande As String =
        "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 230) " &
        "INSERT INTO Ventas SELECT 5, '" & Hoy & "', 'P2', 'Tintura', 1, 250, 0, 0, 250, 'Publico', 'ana', 'C7' FROM n;" &
        "INSERT INTO PagoVentas VALUES (5, '" & Hoy & "', '13:00:00', 57500, 0, 0, 0, 0, 57500, 57500, 0, 0, 'NO', 'Manual', '0', '-', '-', '-', '-', '');"
    ''' <summary>
    ''' Suffix of the online tables: the tests use ventas and pagoventas with this suffix, and set
    ''' Parametros.Web to it when the online copy should be touched.
    ''' </summary>
    Private Const Web = "ventas8"
    ''' <summary>
    ''' The constructor writes this into the ConexionMySql setting, and EnMySql and DeMySql open it
    ''' directly, so the program and the test see the same server.
    ''' </summary>
    Private Const MySqlLocal = "Server=127.0.0.1;Database=dratezo;Uid=dratezo;Pwd=dratezo"

    ''' <summary>
    ''' Set by Abrir; Valor and Filas read from it, so they only work after Abrir has run.
    ''' </summary>
    Private Archivo As String
    ''' <summary>
    ''' One folder per test instance, holding the fiscal journal, the "C:" folder and the
    ''' certificate; Dispose deletes it whole.
    ''' </summary>
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "dratezo-bv-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The test reads this file whole after an annulment, to check what the printer was sent.
    ''' </summary>
    Private ReadOnly Diario As String
    Private ReadOnly Anterior As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Assigned only by IniciarAfip; Dispose stops it if it is still set.
    ''' </summary>
    Private Afip As Afip.Servidor
    ''' <summary>
    ''' Seeded with the PDFs already in the printer folder, so Ticket only looks at jobs printed
    ''' during this test.
    ''' </summary>
    Private ReadOnly Vistas As New List(Of String)(PdfsImpresos())

    Public Sub New()
        ' The fiscal printers keep their journal in a folder of the test's own.
        Diario = Path.Combine(Carpeta, "fiscal.txt")
        ' A folder literally named "C:" inside Carpeta; IniciarAfip copies certificado.pfx into
        ' it.
        Directory.CreateDirectory(Path.Combine(Carpeta, "C:"))
        ' The process-wide variable points the fiscal printers at this test's journal; Dispose
        ' sets it back to Nothing.
        Environment.SetEnvironmentVariable("DRATEZO_FISCAL", Diario)
        ' Invoice PDFs are written under the program folder; Dispose deletes only the ones named
        ' after the shop's CUIT.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Facturas"))
        Global.DrateZo.My.MySettings.Default("ConexionMySql") = MySqlLocal
        ' These Funcionesbd fields are shared, so they are cleared to keep an earlier test's
        ' values from reaching this one.
        Funcionesbd.Login = Nothing
        Funcionesbd.Tok = Nothing
        Funcionesbd.Sig = Nothing
        Funcionesbd.Vencimiento = Nothing
        ' Both online tables are emptied so each test sees only the rows it inserts itself.
        EnMySql("DELETE FROM ventas" & Web & "; DELETE FROM pagoventas" & Web)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Afip is Nothing when the test never started the server, or when the test stopped it and
        ' cleared the field itself.
        If Afip IsNot Nothing Then Afip.Detener()
        ' IniciarAfip changes the current folder; it is restored before Carpeta is deleted.
        Environment.CurrentDirectory = Anterior
        Environment.SetEnvironmentVariable("DRATEZO_FISCAL", Nothing)
        ' Recursive delete, so the journal, the certificate files and the "C:" folder all go with
        ' it.
        Directory.Delete(Carpeta, True)
        ' The pattern matches the PDFs the invoice and credit note tests write, whose names start
        ' with the shop's CUIT.
        For Each Pdf In Directory.GetFiles(Path.Combine(Application.StartupPath, "Facturas"), "20-11111111-2*.pdf")
            File.Delete(Pdf)
        Next
    End Sub

    ''' <summary>
    ''' Opens a new connection for each call and runs the text, which may hold several statements,
    ''' discarding any result.
    ''' </summary>
    Private Shared Sub EnMySql(Sql As String)
        Using Cn As New MySqlConnection(MySqlLocal)
            Cn.Open()
            Using Cmd As New MySqlCommand(Sql, Cn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Each row becomes its columns joined with "|", converted with the invariant culture so
    ''' decimals use a dot, as in the "200.00|250.00|50.00" the payment test expects.
    ''' </summary>
    Private Shared Function DeMySql(Sql As String) As List(Of String)
        Dim Filas As New List(Of String)
        Using Cn As New MySqlConnection(MySqlLocal)
            Cn.Open()
            Using Cmd As New MySqlCommand(Sql, Cn), L = Cmd.ExecuteReader()
                While L.Read()
                    Filas.Add(String.Join("|", Enumerable.Range(0, L.FieldCount).Select(Function(i) Convert.ToString(L(i), CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Return Filas
    End Function

    ''' <summary>The AFIP stand-in, the settings pointed at it and the shop's certificate in C:\certificado.pfx.</summary>
    Private Sub IniciarAfip()
        ' Random.Next excludes its upper bound, so the port is between 20000 and 39999.
        Dim Puerto = New Random().Next(20000, 40000)
        Afip = New Afip.Servidor("http://127.0.0.1:" & Puerto & "/")
        Afip.Iniciar()
        ' Both the login service and the invoicing service settings are pointed at the local
        ' server, so every call the program makes goes there.
        Global.DrateZo.My.MySettings.Default("RalvaTix_ar_gov_afip_wsaa_LoginCMSService") = "http://127.0.0.1:" & Puerto & "/ws/services/LoginCms"
        Global.DrateZo.My.MySettings.Default("DrateZo_WSFE_Service") = "http://127.0.0.1:" & Puerto & "/wsfev1/service.asmx"
        Dim Dir = Path.Combine(Carpeta, "cert")
        Directory.CreateDirectory(Dir)
        ' The first openssl call makes a self-signed certificate and key whose subject carries the
        ' shop's CUIT; the second packs them into c.pfx with the SHA1 and 3DES options given.
        For Each Args In {"req -x509 -newkey rsa:2048 -nodes -keyout k.pem -out c.pem -days 30 -subj ""/C=AR/O=Prueba/CN=dratezo/serialNumber=CUIT 20111111112""",
                          "pkcs12 -export -in c.pem -inkey k.pem -out c.pfx -passout pass:CERTIFICATE_PASSWORD -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1"}
            Using P = Process.Start(New ProcessStartInfo("openssl", Args) With {.WorkingDirectory = Dir, .UseShellExecute = False, .RedirectStandardError = True})
                ' Reading the redirected standard error to the end before WaitForExit keeps a full
                ' pipe from blocking openssl.
                P.StandardError.ReadToEnd()
                P.WaitForExit()
            End Using
        Next
        ' The program reads C:\certificado.pfx: Mono's MONO_IOMAP makes that C:/certificado.pfx under the current folder.
        File.Copy(Path.Combine(Dir, "c.pfx"), Path.Combine(Carpeta, "C:", "certificado.pfx"))
        ' Done last, after the certificate is in place; Dispose puts the previous folder back.
        Environment.CurrentDirectory = Carpeta
    End Sub

    ' The ticket printer: CUPS-PDF writes each job into ~/PDF (stubs/impresora).
    Private Shared ReadOnly CarpetaPdf As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>
    ''' When the printer folder doesn't exist yet an empty array is returned, so every job printed
    ''' later still counts as new.
    ''' </summary>
    Private Shared Function PdfsImpresos() As String()
        Return If(Directory.Exists(CarpetaPdf), Directory.GetFiles(CarpetaPdf, "*.pdf"), {})
    End Function

    Private Shared Function Texto(Pdf As String) As List(Of String)
        ' pdftotext -layout writes the text to standard output ("-"); each nonblank line is
        ' trimmed and runs of whitespace become one space, so "SUBTOTAL 206,61" matches whatever
        ' the column spacing was.
        Using P = Process.Start(New ProcessStartInfo("pdftotext", "-layout -q """ & Pdf & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False})
            Return P.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).
                Select(Function(l) Text.RegularExpressions.Regex.Replace(l.Trim(), "\s+", " ")).ToList()
        End Using
    End Function

    ''' <summary>The lines of the next ticket printed in this test that holds the text.</summary>
    Private Function Ticket(Marca As String) As List(Of String)
        ' Esperar calls the lambda until it returns True, with 60 as its limit; each pass reads
        ' only PDFs not yet in Vistas.
        Dim Lineas As List(Of String) = Nothing
        Esperar(Function()
                    For Each Pdf In PdfsImpresos().Except(Vistas)
                        Dim T = Texto(Pdf)
                        If T.Any(Function(l) l.Contains(Marca)) Then
                            Lineas = T
                            ' Marking the file as seen keeps a later call from returning the same
                            ' ticket; if several new files match, the last one read wins.
                            Vistas.Add(Pdf)
                        End If
                    Next
                    Return Lineas IsNot Nothing
                End Function, 60)
        Return Lineas
    End Function

    ''' <summary>Prepares the database and the main window as a login would, and opens BuscarVentas from its menu.</summary>
    Private Function Abrir(Optional Nivel As String = "1", Optional Extra As String = "") As BuscarVentas
        ' Set before the form opens, so amounts read like "$500,00" and dates like dd/MM/yyyy,
        ' which the assertions expect.
        Dim Cultura As New CultureInfo("es-ES")
        Cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = Cultura
        ' Extra runs after the seed, so a test can change or add to the seeded rows.
        Archivo = Base.Preparar(Datos & Extra)
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = Nivel
        Principal.Show()
        Principal.BuscarVentasToolStripMenuItem.PerformClick()
        ' Single fails the test unless the menu click left exactly one BuscarVentas open.
        Return Application.OpenForms.OfType(Of BuscarVentas)().Single()
    End Function

    Private Function Valor(Sql As String) As Object
        Return Base.Valor(Archivo, Sql)
    End Function

    Private Function Filas(Sql As String) As List(Of String)
        ' Dates are formatted like Hoy so that expected rows can splice it in; everything else is
        ' converted with the invariant culture.
        Return Base.Consultar(Archivo, Sql).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) If(TypeOf v Is Date, CDate(v).ToString("yyyy-MM-dd HH:mm:ss"), Convert.ToString(v, CultureInfo.InvariantCulture))))).ToList()
    End Function

    ''' <summary>Searches the last five days and double-clicks the sale's first line, as the user views a sale.</summary>
    Private Shared Sub Ver(F As BuscarVentas, IdVenta As String)
        ' With CheckBox2 off and the start five days back, all three seeded sales are listed; the
        ' double-click goes to the first row whose column 0 holds the sale's id.
        F.CheckBox2.Checked = False
        F.DateTimePicker1.Value = Date.Today.AddDays(-5)
        F.Button1.PerformClick()
        Pulsar(F, "DataGridView1_CellDoubleClick", Celda(0, Array.IndexOf(Grilla(F.DataGridView1, 0), IdVenta)))
    End Sub

    ''' <summary>
    ''' Sale 1 has two lines and three units, so the average is the 500 total over three units,
    ''' which is 166,67.
    ''' </summary>
    <Fact>
    Public Sub Buscar_PorFechasYUsuario_DaLineasUnidadesImporteYPromedio()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        F.Dato1.Text = "ana"
                        F.Button1.PerformClick()
                        Assert.Equal({"1", "1"}, Grilla(F.DataGridView1, 0))
                        Assert.Equal("2", F.TxtCant.Text)
                        Assert.Equal("3", F.TxtCantProd.Text)
                        Assert.Equal("$500,00", F.TxtImpVend.Text)
                        Assert.Equal("$166,67", F.TxtPromVen.Text)

                        ' Both days, and the product as second filter, typed and sent with Enter.
                        F.DateTimePicker1.Value = Date.Today.AddDays(-5)
                        F.CheckBox3.Checked = True
                        F.Dato2.Text = "P1"
                        ' Character 13 (Enter) in Dato2 runs the search; only the P1 lines of
                        ' sales 1 and 3 are listed, yet the amount is both sales' whole totals,
                        ' 500 + 100 = 600.
                        Pulsar(F, "Dato2_KeyPress", New KeyPressEventArgs(Chr(13)))
                        Assert.Equal({"1", "3"}, Grilla(F.DataGridView1, 0))
                        Assert.Equal("3", F.TxtCantProd.Text)
                        Assert.Equal("$600,00", F.TxtImpVend.Text)
                    End Sub)
    End Sub

    ''' <summary>
    ''' At level 3 the dates, product filter and X Producto can't be used; with no filter ticked,
    ''' the search leaves the grid and the count empty.
    ''' </summary>
    <Fact>
    Public Sub Buscar_SinFiltroTildado_NoHaceNada_YNivel3NoAbreFechasNiProducto()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir("3")
                        Assert.False(F.DateTimePicker1.Enabled)
                        Assert.False(F.CheckBox3.Enabled)
                        Assert.False(F.Button12.Enabled)
                        F.CheckBox1.Checked = False
                        F.Button1.PerformClick()
                        Assert.Equal(0, F.DataGridView1.Rows.Count)
                        Assert.Equal("", F.TxtCant.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub XProducto_SumaUnidadesPorProducto_AgregaLosControladosSinVenta_YElTotal()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        ' Dates only: the Where once ended in "# and  Order by".
                        F.CheckBox2.Checked = False
                        ' Today's sales give P1 2, P3 1 and P2 1; P4 controls stock but sold
                        ' nothing, so it comes with 0, and the last row holds the total of 4.
                        F.Button12.PerformClick()
                        Assert.Equal({"P1", "P3", "P2", "P4", ""}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"2", "1", "1", "0", "4"}, Grilla(F.DataGridView1, 2))
                        Assert.Equal("Total", F.DataGridView1.Rows(4).Cells(1).Value)
                        Assert.Equal("4", F.TxtCantProd.Text)
                        ' Its lines are products, not sales: a double-click opens none.
                        Pulsar(F, "DataGridView1_CellDoubleClick", Celda(0, 0))
                        Assert.False(F.GroupBox4.Visible)

                        ' The product alone: the Where once began "where and".
                        F.CheckBox1.Checked = False
                        F.CheckBox3.Checked = True
                        F.Campo2.Text = "IdProducto"
                        F.Dato2.Text = "P1"
                        ' With no dates, P1 sums 2 + 1 = 3 over both days; P4 and P2 control stock
                        ' and come with 0, while P3 doesn't and is left out.
                        F.Button12.PerformClick()
                        Assert.Equal({"P1", "P4", "P2", ""}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"3", "0", "0", "3"}, Grilla(F.DataGridView1, 2))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ExportarVistaAExcel_YCopiar_LlevanLaGrilla()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        ' A search that finds nothing leaves nothing to copy.
                        F.Dato1.Text = "carla"
                        ' Copying after a search that found nothing must not fail or show
                        ' anything.
                        F.Button1.PerformClick()
                        F.btnCopiar.PerformClick()
                        F.Dato1.Text = "beto"
                        F.Button1.PerformClick()
                        Dim Libro = Path.Combine(Path.GetTempPath(), "bv-" & Guid.NewGuid().ToString("N") & ".xlsx")
                        ' The save dialog takes its path from this queue, so the workbook is
                        ' written where the test can open it.
                        Dialogos.Entradas.Enqueue(Libro)
                        F.Button8.PerformClick()
                        Assert.Contains("Archivo exportado correctamente en: " & Libro, Vistos)
                        Using L As New ClosedXML.Excel.XLWorkbook(Libro)
                            Dim Hoja = L.Worksheet("Datos")
                            Assert.Equal("IdVenta", Hoja.Cell(1, 1).GetString())
                            Assert.Equal("2", Hoja.Cell(2, 1).GetString())
                            Assert.Equal("Tintura", Hoja.Cell(2, 4).GetString())
                            ' The sheet has a header row and one row for sale 2's single line, so
                            ' row 3 is empty.
                            Assert.True(Hoja.Cell(3, 1).IsEmpty())
                        End Using
                        File.Delete(Libro)

                        F.btnCopiar.PerformClick()
                        ' Mono leaves the header row out under EnableWithAutoHeaderText; the cells are all there.
                        Assert.Contains("2" & vbTab & Date.Today.ToString("dd/MM/yyyy") & vbTab & "P2" & vbTab & "Tintura" & vbTab & "Publico" & vbTab & "beto", Clipboard.GetText())
                    End Sub)
    End Sub

    <Fact>
    Public Sub VerVenta_DobleClic_YSiguienteAnterior()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        F.CheckBox2.Checked = False
                        F.Button1.PerformClick()
                        ' Today's search lists sales 1, 1 and 2, so row 2 is sale 2.
                        Pulsar(F, "DataGridView1_CellDoubleClick", Celda(0, 2))
                        Assert.True(F.GroupBox4.Visible)
                        Assert.Equal("2", F.IdVenta.Text)
                        Assert.Equal("C7", F.Cliente.Text)
                        Assert.Equal("250,00", F.Tarjeta.Text)
                        Assert.Equal("MAESTRO", F.EntidadTarj.Text)
                        Assert.Equal("regalo", F.TxtObservaciones.Text)
                        Assert.Equal(Date.Today.ToString("dd/MM/yyyy"), F.Fecha.Text)

                        ' Button5 steps back from sale 2 to sale 1; Button3 then steps forward
                        ' through 2 to 3.
                        F.Button5.PerformClick()
                        Assert.Equal("1", F.IdVenta.Text)
                        Assert.Equal({"Shampoo", "Corte"}, Grilla(F.DataGridView2, 3))
                        Assert.Equal("500,00", F.Efect.Text)
                        F.Button3.PerformClick()
                        F.Button3.PerformClick()
                        Assert.Equal("3", F.IdVenta.Text)
                        Assert.Equal(Date.Today.AddDays(-3).ToString("dd/MM/yyyy"), F.Fecha.Text)
                        ' Past the last sale the panel is emptied.
                        F.Button3.PerformClick()
                        Assert.Equal("", F.TotFinal.Text)
                        F.Button4.PerformClick()
                        ' Button4 hides the panel.
                        Assert.False(F.GroupBox4.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub AnularVenta_DelDia_LaBorraEnMySqlYAccess_DevuelveStock_YAjustaElSaldoDelCliente()
        Ui.Ejecutar(Sub()
                        ' The online copy holds sales 1 and 2, so the test can see that only sale
                        ' 2 goes.
                        EnMySql("INSERT INTO ventas" & Web & " (IdVenta, IdProducto, Cantidad) VALUES (1, 'P1', 2), (2, 'P2', 1);" &
                                "INSERT INTO pagoventas" & Web & " (IdVenta, TotalFinal) VALUES (1, 500), (2, 250)")
                        ' Level 2 may annul a sale made today.
                        Dim F = Abrir("2", "UPDATE Parametros SET Web = '" & Web & "';")
                        Ver(F, "2")
                        F.Button2.PerformClick()
                        Assert.Equal({"Realmente desea anular esta venta, se borraran todos los datos y registro de caja, etc.",
                                      "Esta operación no se puede deshacer continuar de todos modos?", "La Venta fue eliminida correctamente"}, Vistos)
                        Assert.Equal({"1"}, DeMySql("SELECT IdVenta FROM ventas" & Web))
                        Assert.Equal({"1"}, DeMySql("SELECT IdVenta FROM pagoventas" & Web))
                        For Each Tabla In {"Ventas", "PagoVentas", "Caja", "ClientesCC"}
                            Assert.Equal(0L, Valor("SELECT COUNT(*) FROM " & Tabla & " WHERE IdVenta = 2"))
                        Next
                        ' P2's stock goes from 5 back to 6, the one unit sale 2 sold.
                        Assert.Equal(6L, Valor("SELECT CantStock FROM Productos WHERE IdProducto = 'P2'"))
                        ' The deleted line is kept in VentasEliminadas, with the deletion's date
                        ' and user appended.
                        Assert.Equal({"2|" & Hoy & "|P2|Tintura|1|250|0|0|250|Publico|beto|C7|" & Hoy & "|ana"}, Filas("SELECT * FROM VentasEliminadas"))
                        ' The customer's balance drops by the sale's 250, from 900 to 650.
                        Assert.Equal(650.0, Valor("SELECT Saldo FROM Clientes WHERE CodCliente = 'C7'"))
                        Assert.False(F.GroupBox4.Visible)
                        ' The search is run again, so the grid lists what is left of the last five
                        ' days.
                        Assert.Equal({"1", "1", "3"}, Grilla(F.DataGridView1, 0))
                    End Sub)
    End Sub

    <Fact>
    Public Sub AnularVenta_DeOtroDiaSoloNivel1_ConDosSi_YConElServidorOnlineCaidoPregunta()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir("2", "UPDATE Parametros SET Web = '" & Web & "';")
                        ' Port 1 leaves nothing to answer, so the online copy can't be reached.
                        Global.DrateZo.My.MySettings.Default("ConexionMySql") = "Server=127.0.0.1;Port=1;Database=dratezo;Uid=dratezo;Pwd=dratezo"
                        Ver(F, "3")
                        ' Another day's sale, at level 2: nothing asked, nothing done.
                        F.Button2.PerformClick()
                        Assert.Empty(Vistos)
                        ' Only level 1 may annul another day's sale.
                        Principal.NivelAcceso.Text = "1"
                        ' No at the second question.
                        Respuestas.Enqueue(DialogResult.Yes)
                        Respuestas.Enqueue(DialogResult.No)
                        F.Button2.PerformClick()
                        ' The online server down, and no to going on.
                        Respuestas.Enqueue(DialogResult.Yes)
                        Respuestas.Enqueue(DialogResult.Yes)
                        ' OK acknowledges the server error, and the No refuses to go on, so
                        ' nothing is deleted and P1 stays at 10.
                        Respuestas.Enqueue(DialogResult.OK)
                        Respuestas.Enqueue(DialogResult.No)
                        F.Button2.PerformClick()
                        Assert.Equal("Desea continuar de todos modos?", Vistos.Last())
                        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Ventas WHERE IdVenta = 3"))
                        Assert.Equal(10L, Valor("SELECT CantStock FROM Productos WHERE IdProducto = 'P1'"))
                        ' Going on without the online copy.
                        F.Button2.PerformClick()
                        Assert.Equal("La Venta fue eliminida correctamente", Vistos.Last())
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Ventas WHERE IdVenta = 3"))
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Caja WHERE IdVenta = 3"))
                        Assert.Equal(11L, Valor("SELECT CantStock FROM Productos WHERE IdProducto = 'P1'"))
                    End Sub)
    End Sub

    <Theory>
    <InlineData("EPSON 1GEN", "EpsonTicket FACT 1 puerto=1", "  item Tintura|2|650,25|21|M|1;  pago DESCUENTO|160,05|D;  pago Su Pago...|1.440,45|T")>
    <InlineData("EPSON 2GEN", "EpsonFiscalInterface comprobante3 1 puerto=1", "  item 200|Tintura|2|650.2500|5|0||1|1234567890||7;  ajuste 402|Descuento|160.0500|0|DescuentoPorc;  pago 200|8|1|440.4500||||;  pago 200|20|3|1000.0000||||")>
    <InlineData("HASAR 1GEN", "HASAR TICKET_NOTA_CREDITO_B 1 puerto=1", "  texto 1 45;  item Tintura|2|650.25|21;  descuento Descuento|160.05|21|0|True|DESCUENTO_RECARGO;  pago Pago...|1440.45||")>
    <InlineData("HASAR 2GEN", "HasarImpresoraFiscalRG3561 TICKET_NC 1 ip=10.0.0.5:300", "|P2|01|U;  ajuste Descuento|160,05|PRECIO_UNITARIO|BASE|1|COMPARATIVO_DEBE;  pago Su pago...|440,45|PRECIO_BASE|PRECIO_UNITARIO|Efectivo...|EFECTIVO")>
    Public Sub AnularVentaFiscal_LaImpresoraDeParametrosEmiteLaNotaDeCredito_YSeRegistraEnCompAfip(Impresora As String, Documento As String, Lineas As String)
        Ui.Ejecutar(Sub()
                        ' Sale 4 totals 2 × 650,25 + 300 = 1600,50; its 10% discount is 160,05,
                        ' leaving the 1440,45 the printers are sent. Sale 1 is also marked Fiscal
                        ' for the second annulment.
                        Dim F = Abrir("1", Fiscal & "UPDATE Parametros SET Impresora = '" & Impresora & "', Puerto = '1', IP = '10.0.0.5', Velocidad = '9600';" &
                                      "UPDATE PagoVentas SET TipoFact = 'Fiscal' WHERE IdVenta = 1;")
                        Ver(F, "4")
                        F.Button2.PerformClick()
                        Assert.Equal("La Venta fue eliminida correctamente", Vistos.Last())
                        Dim Escrito = File.ReadAllText(Diario)
                        Assert.StartsWith(Documento, Escrito)
                        For Each Linea In Lineas.Split(";"c)
                            Assert.Contains(Linea, Escrito)
                        Next
                        ' The credit note is stored as type 110 with no CAE ("-"), number 1 at
                        ' point of sale 3, for a final consumer.
                        Assert.Equal({"4|110|1190.45|250|1440.45|-|-|3|1|-|96|1|"}, Filas("SELECT IdVenta, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre FROM CompAfip"))
                        ' Stock of P2 goes from 5 to 7, the two units sale 4 sold.
                        Assert.Equal(7L, Valor("SELECT CantStock FROM Productos WHERE IdProducto = 'P2'"))
                        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM VentasEliminadas WHERE IdVenta = 4"))
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Caja WHERE IdVenta = 4"))
                        ' The printer is free again for the next note.
                        Ver(F, "1")
                        F.Button2.PerformClick()
                        Assert.Equal("La Venta fue eliminida correctamente", Vistos.Last())
                    End Sub)
    End Sub

    ' HASAR 2GEN with no address; EPSON 2GEN with a document left open, so that it refuses to open the note.
    <Theory>
    <InlineData("HASAR 2GEN", "Código: ")>
    <InlineData("EPSON 2GEN", "Error Comprobante")>
    Public Sub AnularVentaFiscal_SinImpresoraQueResponda_AvisaYNoBorraNada(Impresora As String, Aviso As String)
        Ui.Ejecutar(Sub()
                        ' The IP is left empty, so the HASAR 2GEN case has no address to reach.
                        Dim F = Abrir("1", Fiscal & "UPDATE Parametros SET Impresora = '" & Impresora & "', IP = '', Puerto = '1', Velocidad = '9600';")
                        Ver(F, "4")
                        ' A document left open on the Epson 2nd gen printer (the HASAR 2GEN case does not reach it).
                        DocumentoEpson.Dejar(GetType(BuscarVentas), 3)
                        F.Button2.PerformClick()
                        ' The open document is cleared right after the click, before any assertion
                        ' can fail.
                        DocumentoEpson.Cerrar(GetType(BuscarVentas))
                        Assert.StartsWith(Aviso, Vistos.Last())
                        ' The warning must come first, and the sale, its lines and CompAfip must
                        ' be as they were.
                        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Ventas WHERE IdVenta = 4"))
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM CompAfip"))
                    End Sub)
    End Sub

    <Theory>
    <InlineData("AFIP ELECTRONICA")>
    <InlineData("AFIP ELECTRONICA FACT")>
    Public Sub AnularVentaFiscal_Afip_PideLaNotaDeCreditoBAsociadaALaFactura_LaImprime_YLaRegistra(Impresora As String)
        Ui.Ejecutar(Sub()
                        IniciarAfip()
                        ' The server's last numbers at point of sale 3: invoice B 45 exists, and
                        ' credit notes B end at 4, so the note becomes number 5.
                        Afip.FijarUltimo(3, 6, 45)
                        Afip.FijarUltimo(3, 8, 4)
                        Dim F = Abrir("1", Fiscal & FacturaB & "UPDATE Parametros SET Impresora = '" & Impresora & "', IP = 'DrateZo-Ticket';")
                        Ver(F, "4")
                        F.Button2.PerformClick()
                        Assert.Equal("La Venta fue eliminida correctamente", Vistos.Last())
                        Dim C = Afip.Autorizados.Single()
                        ' A credit note B (8) at point 3, number 5, for a final consumer (document
                        ' type 96, number 1), tied to invoice 45.
                        Assert.Equal({8, 3, 5, 96, 1, 5}, {C.CbteTipo, C.PtoVta, CInt(C.Numero), C.DocTipo, CInt(C.DocNro), C.CondicionIVAReceptorId})
                        Assert.Equal({"6-3-45"}, C.Asociados)
                        Assert.Equal({1440.45, 1190.45, 250.0}, {C.ImpTotal, C.ImpNeto, C.ImpIVA})
                        Dim Nota = Base.Consultar(Archivo, "SELECT * FROM CompAfip WHERE TipoComp = '008'").Rows.Cast(Of DataRow)().Single()
                        Assert.Equal({C.CAE, C.CAEFchVto, "3", "5", "96", "1"}, {Nota("CAE"), Nota("VencCAE"), Nota("PuntoVta"), Nota("NumeroComp"), Nota("TipoDoc"), Nota("NumDoc")})
                        ' The payment row goes with the sale once the note is authorized.
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM PagoVentas WHERE IdVenta = 4"))
                        Dim Lineas As List(Of String)
                        ' "AFIP ELECTRONICA" prints a ticket to the printer named in IP; "AFIP
                        ' ELECTRONICA FACT" writes a PDF named CUIT + type 008 + point 003 +
                        ' number 00000005.
                        If Impresora = "AFIP ELECTRONICA" Then
                            Lineas = Ticket("00003-00000005")
                            Assert.Contains("Nota Credito B Nro. 00003-00000005", Lineas)
                            Assert.StartsWith("https://www.afip.gob.ar/fe/qr/?p=", CStr(Nota("CodBarras")))
                        Else
                            Lineas = Texto(Path.Combine(Application.StartupPath, "Facturas", "20-11111111-2008003" & "00000005.pdf"))
                            ' The bar code is the CUIT, type, point, CAE and CAE due date followed
                            ' by one check digit.
                            Assert.Matches("^2011111111200800003" & C.CAE & C.CAEFchVto & "\d$", CStr(Nota("CodBarras")))
                        End If
                        Assert.Contains(Lineas, Function(l) l.Contains(C.CAE))
                        Assert.Contains(Lineas, Function(l) l.Contains("1.440,45"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CambiarPago_EnEfectivoTarjetaYMercadoPago_ReescribePagoVentasEnAccessYMySql_YLaCaja()
        Ui.Ejecutar(Sub()
                        EnMySql("INSERT INTO pagoventas" & Web & " (IdVenta, TotalFinal, PagoEfectivo) VALUES (1, 500, 500)")
                        Dim F = Abrir("1", "UPDATE Parametros SET Web = '" & Web & "';")
                        Ver(F, "1")
                        F.Button10.PerformClick()
                        Assert.True(F.GroupBox7.Visible)
                        Assert.False(F.Button2.Enabled)
                        ' Only enabled cards are offered, so AMEX is missing.
                        Assert.Equal({"VISA"}, F.Entidad.Items.Cast(Of String)())
                        F.TxtEfect.Text = "200"
                        F.Cuotas.Text = "3"
                        F.CuponNumero.Text = "9876"
                        F.TxtTarj.Text = "250"
                        ' Button11 adds the card line; cash 200 + card 250 + MercadoPago 50 covers
                        ' the 500 total, leaving 0.
                        F.Button11.PerformClick()
                        F.MImporte.Text = "50"
                        Assert.Equal("0", F.TxtResto.Text)
                        F.Button9.PerformClick()
                        Assert.Equal("Se modificó correctamente", Vistos.Last())
                        Assert.False(F.GroupBox7.Visible)
                        ' The same payment is written to Access and to the online copy, which
                        ' returns decimals with two places.
                        Assert.Equal({"200|250|50|CREDITO|VISA|9876|3|250,00"},
                                     Filas("SELECT PagoEfectivo, PagoTarjeta, PagoMercadoPago, TipoTarjeta, EntidadTarjeta, CuponTarjeta, CuotasTarjeta, ComentariosMP FROM PagoVentas WHERE IdVenta = 1"))
                        Assert.Equal({"200.00|250.00|50.00|CREDITO|VISA|9876|3|250,00"},
                                     DeMySql("SELECT PagoEfectivo, PagoTarjeta, PagoMercadoPago, TipoTarjeta, EntidadTarjeta, CuponTarjeta, CuotasTarjeta, ComentariosMP FROM pagoventas" & Web))
                        ' The sale's takings are replaced by one row per payment type, the card
                        ' row naming type, entity, instalments and coupon.
                        Assert.Equal({"Venta de Productos o Servicios|Efectivo|200|NO|ana", "Tipo: CREDITO - VISA Cuotas: 3 Cupon: 9876|Tarjeta|250|NO|ana", "Venta de Productos o Servicios|MercadoPago|50|NO|ana"},
                                     Filas("SELECT Descripcion, TipoCaja, Ingreso, Cierre, Usuario FROM Caja WHERE IdVenta = 1 ORDER BY Id"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CambiarPago_ConRestoNoSeAplica_YNivel2SoloDelDiaConCajaAbiertaYLicenciaQueLoPermita()
        Ui.Ejecutar(Sub()
                        ' No credit card enabled: the list of entities stays empty.
                        Dim F = Abrir("2", "UPDATE Caja SET Cierre = '5' WHERE IdVenta = 2; UPDATE TarjetasCredito SET Habilitada = 'NO';")
                        Ver(F, "3")
                        F.Button10.PerformClick()
                        ' Level 2 can't change another day's sale, a closed till's sale, or any
                        ' sale under this licence.
                        Assert.Equal("Solo se puede modificar los pagos del dia", Vistos.Last())
                        Ver(F, "2")
                        F.Button10.PerformClick()
                        Assert.Equal("Solo se puede modificar los pagos de cajas no cerradas", Vistos.Last())
                        Principal.Licencia.Text = "RalvaTix Cancilleria"
                        Ver(F, "1")
                        F.Button10.PerformClick()
                        Assert.Equal("El nivel de usuario puede modificar los pagos", Vistos.Last())
                        Assert.False(F.GroupBox7.Visible)

                        Principal.Licencia.Text = "Tienda Uno"
                        F.Button10.PerformClick()
                        Assert.Empty(F.Entidad.Items)
                        F.TxtTarj.Text = "100"
                        F.Button11.PerformClick()
                        F.TxtEfect.Text = "300"
                        ' "Cancelar" on the card line takes it off.
                        Pulsar(F, "DataGridView3_CellClick", Celda(2, 0))
                        ' Cancelling the card line leaves 500 − 300 = 200 to cover.
                        Assert.Equal("200", F.TxtResto.Text)
                        F.Button9.PerformClick()
                        Assert.Equal("El resto tiene q ser 0", Vistos.Last())
                        ' Saving with a remainder is refused, and Access keeps the original 500 in
                        ' cash.
                        Assert.Equal(500.0, Valor("SELECT PagoEfectivo FROM PagoVentas WHERE IdVenta = 1"))
                        ' A letter typed in an amount leaves no remainder; amounts with cents that cover the total leave 0.
                        F.TxtEfect.Text = "256a"
                        ' An amount that doesn't parse leaves the remainder empty rather than 0.
                        Assert.Equal("", F.TxtResto.Text)
                        F.TxtEfect.Text = "256,4"
                        F.MImporte.Text = "243,6"
                        ' 256,4 + 243,6 = 500, so nothing is left over.
                        Assert.Equal("0", F.TxtResto.Text)
                        F.Button7.PerformClick()
                        ' Button7 closes the payment panel, which enables annulling again.
                        Assert.True(F.Button2.Enabled)
                    End Sub)
    End Sub

    <Fact>
    Public Sub CambiarCliente_ConElDialogoClientes_YCancelarNoCambiaNada()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        Ver(F, "1")
                        ' Responder queues what to do on the Clientes dialog when it opens: here a
                        ' double-click on row 1, which picks C8.
                        Responder(Of Clientes)(Sub(C) Pulsar(C, "DataGridView1_CellDoubleClick", Celda(1, 1)))
                        F.Button13.PerformClick()
                        Assert.Equal({"Esta seguro que quiere cambiar el cliente al C8", "Cliente modificado"}, Vistos)
                        Assert.Equal("C8", F.Cliente.Text)
                        ' Every line of sale 1 takes the new customer.
                        Assert.Equal({"C8", "C8"}, Filas("SELECT Cliente FROM Ventas WHERE IdVenta = 1"))
                        Responder(Of Clientes)(Sub(C) C.Cancel.PerformClick())
                        F.Button13.PerformClick()
                        ' Cancelling the dialog shows no message and changes nothing.
                        Assert.Equal(2, Vistos.Count)
                        Assert.Equal({"C8", "C8"}, Filas("SELECT Cliente FROM Ventas WHERE IdVenta = 1"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub FiscalizarVenta_AfipElectronica_FacturaAAlResponsableInscripto_ImprimeElTicket_YReimprime()
        Ui.Ejecutar(Sub()
                        IniciarAfip()
                        Afip.FijarUltimo(3, 1, 20)
                        Dim F = Abrir("1", Fiscal & "UPDATE Ventas SET Cliente = 'C7' WHERE IdVenta = 1;" &
                                      "UPDATE Parametros SET Impresora = 'AFIP ELECTRONICA', IP = 'DrateZo-Ticket';")
                        Ver(F, "2")
                        ' A manual sale offers fiscalizing (Button14) but not the reprint
                        ' (Button15).
                        Assert.True(F.Button14.Visible)
                        Assert.False(F.Button15.Visible)
                        F.Button14.PerformClick()
                        Dim C = Afip.Autorizados.Single()
                        ' Customer C7 is Resp Inscripto, so it gets invoice A (type 1), number 21
                        ' after the last 20, with document type 80 and its CUIT.
                        Assert.Equal({1, 3, 21, 80, 1}, {C.CbteTipo, C.PtoVta, CInt(C.Numero), C.DocTipo, C.CondicionIVAReceptorId})
                        Assert.Equal(30712345679L, C.DocNro)
                        ' The 250 includes VAT: 250 / 1.21 = 206.61 net, leaving 43.39 of VAT.
                        Assert.Equal({250.0, 206.61, 43.39}, {C.ImpTotal, C.ImpNeto, C.ImpIVA})
                        Assert.Equal({"2|001|206.61|43.39|250|" & C.CAE & "|" & C.CAEFchVto & "|3|21|80|30712345679|Lopez SA"},
                                     Filas("SELECT IdVenta, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, TipoDoc, NumDoc, ApellidoyNombre FROM CompAfip"))
                        ' The sale is now marked Fiscal with the invoice number.
                        Assert.Equal({"Fiscal|21"}, Filas("SELECT TipoFact, NumeroFact FROM PagoVentas WHERE IdVenta = 2"))
                        Assert.False(F.GroupBox4.Visible)
                        Dim Lineas = Ticket("Comp. Nº 00000021")
                        For Each Linea In {"FACTURA A", "Original (Cod.001)", "Descripcion: Lopez SA", "Doc./Cuit: 30712345679", "SUBTOTAL 206,61", "IVA 21% 43,39", "TOTAL 250,00"}
                            Assert.Contains(Linea, Lineas)
                        Next
                        Assert.Contains(Lineas, Function(l) l.Contains("CAE: " & C.CAE))
                        ' The QR text is the AFIP QR address followed by Base64 JSON; the JSON
                        ' must carry today's date.
                        Dim Qr = Text.Encoding.ASCII.GetString(Convert.FromBase64String(F.QrCodeImgControl1.Text.Replace("https://www.afip.gob.ar/fe/qr/?p=", "")))
                        Assert.Contains("""fecha"":""" & Date.Today.ToString("yyyy-MM-dd") & """", Qr)

                        ' The fiscal sale now offers the reprint, from its CompAfip row.
                        Ver(F, "2")
                        Assert.False(F.Button14.Visible)
                        F.Button15.PerformClick()
                        ' The reprint rebuilds the ticket from the stored CompAfip row and asks
                        ' for no new authorization.
                        Dim Copia = Ticket("P.V. Nº 00003 Comp. Nº 00000021")
                        Assert.Contains("Fecha " & Date.Today.ToString("dd/MM/yyyy") & " Hora " & TimeString.Substring(0, 2), String.Join(vbLf, Copia))
                        Assert.Contains(Copia, Function(l) l.Contains("CAE: " & C.CAE))
                        Assert.Single(Afip.Autorizados)
                        ' A fiscal sale with no voucher stored gets no other sale's CAE.
                        Ver(F, "4")
                        F.Button15.PerformClick()
                        Assert.DoesNotContain(Ticket("Comp. Nº 00000045"), Function(l) l.Contains(C.CAE))

                        ' Under Monotributo the customer gets a Factura C: prices with VAT, no VAT line.
                        Campo(F, "Velocidad", "Monotributo")
                        Ver(F, "1")
                        ' Sale 1's customer was set to C7 in Abrir, yet under Monotributo it gets
                        ' invoice C (code 011), whose lines keep the price with VAT, 2 × 100.
                        F.Button14.PerformClick()
                        Lineas = Ticket("Original (Cod.011)")
                        Assert.Contains("2 X 100", Lineas)
                        Assert.DoesNotContain(Lineas, Function(l) l.StartsWith("IVA 21%"))
                        ' And so does its reprint.
                        Ver(F, "1")
                        F.Button15.PerformClick()
                        ' No last number was set for type 11, so the first invoice C is number 1.
                        Lineas = Ticket("Comp. Nº 00000001")
                        Assert.Contains("FACTURA C", Lineas)
                        Assert.Contains("2 X 100", Lineas)
                    End Sub)
    End Sub

    <Fact>
    Public Sub FiscalizarVenta_AfipElectronicaFact_Monotributo_FacturaCAlConsumidorFinal_EnPdf()
        Ui.Ejecutar(Sub()
                        IniciarAfip()
                        Afip.FijarUltimo(3, 1, 45)
                        ' Sale 4 was invoiced A (to Lopez SA) before the shop became Monotributo.
                        Dim FacturaA = FacturaB.Replace("'006'", "'001'").Replace("'96', '1', ''", "'80', '30712345679', 'Lopez SA'")
                        ' Grande adds sale 5 with 230 lines; FacturaA marks sale 4 as invoiced A
                        ' earlier.
                        Dim F = Abrir("1", Grande & Fiscal & FacturaA & "UPDATE Parametros SET Impresora = 'AFIP ELECTRONICA FACT', Velocidad = 'Monotributo';")
                        Ver(F, "1")
                        F.Button14.PerformClick()
                        Dim C = Afip.Autorizados.Single()
                        ' Sale 1 has no customer, so invoice C goes to a final consumer (96, 1);
                        ' the last number set for type 1 doesn't affect type 11, which starts at
                        ' 1.
                        Assert.Equal({11, 3, 1, 96, 1, 5}, {C.CbteTipo, C.PtoVta, CInt(C.Numero), C.DocTipo, CInt(C.DocNro), C.CondicionIVAReceptorId})
                        ' Invoice C declares no VAT, so net equals the 500 total.
                        Assert.Equal({500.0, 500.0, 0.0}, {C.ImpTotal, C.ImpNeto, C.ImpIVA})
                        Assert.Equal({"011|1|96|1"}, Filas("SELECT TipoComp, NumeroComp, TipoDoc, NumDoc FROM CompAfip WHERE IdVenta = 1"))
                        Assert.Equal({"Fiscal|1"}, Filas("SELECT TipoFact, NumeroFact FROM PagoVentas WHERE IdVenta = 1"))
                        Dim Lineas = Texto(Path.Combine(Application.StartupPath, "Facturas", "20-11111111-2011003" & "00000001.pdf"))
                        Assert.Contains(Lineas, Function(l) l.Contains("Shampoo"))
                        Assert.Contains(Lineas, Function(l) l.Contains(C.CAE))

                        ' A Factura C to a Resp Inscripto customer on eleven pages: every line at its price with
                        ' VAT, and the bar code on each page.
                        Ver(F, "5")
                        F.Button14.PerformClick()
                        Dim D = Afip.Autorizados.Last()
                        Lineas = Texto(Path.Combine(Application.StartupPath, "Facturas", "20-11111111-2011003" & "00000002.pdf"))
                        ' Each of the 230 lines is listed at 250 with VAT, and the bar code
                        ' appears once on each of the eleven pages.
                        Assert.Equal(230, Lineas.Where(Function(l) l.Contains("Tintura 1 Unidades 250,00 250,00")).Count())
                        Assert.Equal(11, Lineas.Where(Function(l) l.Contains(D.CAE & D.CAEFchVto)).Count())

                        ' Its credit note C is at prices with VAT too.
                        Ver(F, "4")
                        F.Button2.PerformClick()
                        ' The credit note C (013), number 1, lists 2 × 650,25 = 1.300,50 at prices
                        ' with VAT.
                        Lineas = Texto(Path.Combine(Application.StartupPath, "Facturas", "20-11111111-2013003" & "00000001.pdf"))
                        Assert.Contains(Lineas, Function(l) l.Contains("Tintura 2 Unidades 650,25 1.300,50"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub FiscalizarVenta_SinConfirmar_OSinAfipQueResponda_NoRegistraNada()
        Ui.Ejecutar(Sub()
                        IniciarAfip()
                        Dim F = Abrir("1", "UPDATE Parametros SET Impresora = 'AFIP ELECTRONICA FACT';")
                        Ver(F, "1")
                        ' Answering No to the confirmation stops before any call to AFIP.
                        Respuestas.Enqueue(DialogResult.No)
                        F.Button14.PerformClick()
                        Assert.Equal({"Esta seguro que desea fiscalizar esta venta? No se puede deshacer"}, Vistos)
                        Afip.Detener()
                        F.Button14.PerformClick()
                        ' The question shows again, then one error message once the server is
                        ' stopped.
                        Assert.Equal(3, Vistos.Count)
                        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM CompAfip"))
                        Assert.Equal({"Manual|0"}, Filas("SELECT TipoFact, NumeroFact FROM PagoVentas WHERE IdVenta = 1"))
                        ' Cleared so Dispose doesn't stop the already stopped server a second
                        ' time.
                        Afip = Nothing
                    End Sub)
    End Sub

    <Fact>
    Public Sub AnularVentaFiscal_AfipRechazaLaNota_MuestraSusObservacionesYNoBorraNada()
        Ui.Ejecutar(Sub()
                        IniciarAfip()
                        ' Invoice 45 was never authorized at point of sale 3.
                        Dim F = Abrir("1", Fiscal & FacturaB & "UPDATE Parametros SET Impresora = 'AFIP ELECTRONICA FACT';")
                        Ver(F, "4")
                        F.Button2.PerformClick()
                        ' AFIP's observation and its code are shown as received, ending in a line
                        ' break.
                        Assert.Equal("Error para realizar comprobante: Obs: El comprobante asociado no existe: tipo 6, punto de venta 3, numero 45. (10153)" & vbCrLf, Vistos.Last())
                        Assert.Empty(Afip.Autorizados)
                        ' Only the invoice seeded with FacturaB remains; no note is stored, and
                        ' the sale and P2's stock are untouched.
                        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM CompAfip"))
                        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Ventas WHERE IdVenta = 4"))
                        Assert.Equal(5L, Valor("SELECT CantStock FROM Productos WHERE IdProducto = 'P2'"))
                    End Sub)
    End Sub

End Class
