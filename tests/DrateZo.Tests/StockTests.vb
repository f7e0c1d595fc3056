Imports System.Globalization
Imports ClosedXML.Excel

''' <summary>
''' What a login leaves behind for the forms opened from the menu: the connections on a fresh database, the es-ES
''' culture, and MDIParent1 shown with its user and access level. Also answers the program's own dialogs
''' (Password, Clientes), which Dialogos does not know.
''' </summary>
Public MustInherit Class DesdeElMenu
    ''' <summary>
    ''' Four products: C3 does not control stock, and D4 has zero public and professional prices.
    ''' There are two users; the Password dialog in AbrirModStock accepts the second user's password
    ''' and refuses the first user's.
    ''' </summary>
    Protected Const Productos = "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, ControlaStock) VALUES " &
        "('A1', '7790001', 'Tornillo', '100', '80', '50', '10', 'SI'), ('B2', '7790002', 'Tuerca', '40', '30', '20', '5', 'SI'), " &
        "('C3', '7790003', 'Arandela', '10', '8', '4', '3', 'NO'), ('D4', '7790004', 'Clavo', '0', '0', '1', '7', 'SI');" &
        "INSERT INTO Usuarios (Usuario, Contraseña, Perfil) VALUES ('ana', 'clave1', '1'), ('Stock', 'st0ck', '3');"

    Protected Shared ReadOnly Property Principal As MDIParent1
        Get
            Return Global.DrateZo.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>
    ''' Loads the products plus Extra, then shows the main window with Nivel as the access level
    ''' that hides or shows prices. Returns the database file.
    ''' </summary>
    Protected Shared Function Ingresar(Nivel As String, Optional Extra As String = "") As String
        Dim ci As New CultureInfo("es-ES")
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Threading.Thread.CurrentThread.CurrentCulture = ci
        ' Extra runs after Productos, so it can add rows or change existing ones.
        Dim Archivo = Base.Preparar(Productos & Extra)
        Principal.Show()
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = Nivel
        Return Archivo
    End Function

    ''' <summary>Runs Accion on the first visible T once it opens (a modal dialog shown by the next call).</summary>
    Protected Shared Sub Responder(Of T As Form)(Accion As Action(Of T))
        ' A Windows Forms timer ticks on this thread's message loop, which keeps running inside
        ' the modal dialog's loop. So it sees the dialog while the next call is still blocked in
        ' it.
        Dim Reloj As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Reloj.Tick, Sub()
                                   Dim F = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                   ' If the form is not open yet, the next tick tries again 50 ms
                                   ' later.
                                   If F Is Nothing Then Return
                                   ' The timer is stopped before Accion, so the answer is given
                                   ' once, even if Accion opens another dialog.
                                   Reloj.Stop()
                                   Accion(F)
                               End Sub
        Reloj.Start()
    End Sub

    Protected Shared Function Abierto(Of T As Form)() As T
        ' Returns Nothing when no T is open, which the tests use to check that a form did not
        ' open.
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    Protected Shared Function Enter() As KeyPressEventArgs
        ' Character 13 is Enter as a KeyPress handler sees it.
        Return New KeyPressEventArgs(ChrW(13))
    End Function

    Protected Shared Function Celda(Columna As Integer, Fila As Integer) As DataGridViewCellEventArgs
        ' Column comes first, then row; a row of -1 is the header.
        Return New DataGridViewCellEventArgs(Columna, Fila)
    End Function

    Protected Shared Function Grilla(G As DataGridView, Columna As Integer) As String()
        ' CStr of Nothing gives an empty string.
        Return G.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(Columna).Value)).ToArray()
    End Function

    Protected Shared Function Hoja(Archivo As String) As String()
        Using Libro As New XLWorkbook(Archivo)
            ' Takes each used row from column 1 up to its last used cell, joined by "|", so empty
            ' cells before the last keep their place.
            Return Libro.Worksheet(1).RowsUsed().Select(Function(r) String.Join("|", r.Cells(1, r.LastCellUsed().Address.ColumnNumber).Select(Function(c) c.GetString()))).ToArray()
        End Using
    End Function
End Class

''' <summary>ModStock (stock intake) behind the Password dialog, VerStock, StockDeposito and IngProducto.</summary>
Public Class StockTests
    Inherits DesdeElMenu
    Implements IDisposable

    ''' <summary>
    ''' A folder of its own for each test instance, since xUnit makes one instance per test.
    ''' </summary>
    Private ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "dratezo-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Restored in Dispose.
    ''' </summary>
    Private ReadOnly Anterior As String = Environment.CurrentDirectory

    Public Sub New()
        ' MONO_IOMAP (Mono 6.8) maps no drive: the code's C:\descargas\x is C:/descargas/x under the current
        ' folder. Each test runs in a folder of its own that has it; mail lands in its folder correo.
        Directory.CreateDirectory(Path.Combine(Carpeta, "C:", "descargas"))
        Directory.CreateDirectory(Path.Combine(Carpeta, "correo"))
        Environment.CurrentDirectory = Carpeta
        ' Mail is written as files in this folder, which the test reads back as text.
        Global.DrateZo.My.MySettings.Default("CorreoCarpeta") = Path.Combine(Carpeta, "correo")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Releases the finalizer thread if Tapar held it, before the folder is removed.
        Tapon.Soltar.Set()
        Environment.CurrentDirectory = Anterior
        ' rm: Directory.Delete cannot remove the folder literally named C:\descargas that the program makes here.
        Diagnostics.Process.Start("rm", "-rf """ & Carpeta & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Holds the finalizer thread from Tapar until Soltar is set, so that no collection closes a file that the program
    ''' leaves open (whether one has closed it by then depends on when the collector runs).
    ''' </summary>
    Private Class Tapon
        ''' <summary>
        ''' Tomado tells Tapar that the finalizer thread is inside Finalize; Soltar lets it leave.
        ''' </summary>
        Public Shared ReadOnly Tomado As New Threading.ManualResetEvent(False), Soltar As New Threading.ManualResetEvent(False)

        Public Shared Sub Tapar()
            ' Both events are reset first, so a Set left over from an earlier test does not end
            ' this hold at once.
            Soltar.Reset()
            Tomado.Reset()
            ' Each pass drops a new Tapon and collects. Once the finalizer thread reaches one,
            ' Tomado is set; otherwise WaitOne times out after 100 ms and the loop tries again.
            Do
                Dim T As New Tapon()
                ' Dropping the only reference makes the object collectable.
                T = Nothing
                GC.Collect()
            Loop Until Tomado.WaitOne(100)
        End Sub

        Protected Overrides Sub Finalize()
            ' Runs on the finalizer thread and blocks it here, so no other finalizer runs until
            ' Dispose sets Soltar.
            Tomado.Set()
            Soltar.WaitOne()
        End Sub
    End Class

    ''' <summary>The menu's Modificar Stock item, answering Password with Clave.</summary>
    Private Function AbrirModStock(Clave As String) As ModStock
        ' Responder is set up before the click because the menu item shows Password modally, and
        ' the click returns only after it closes. Returns Nothing when ModStock did not open.
        Responder(Of Password)(Sub(P)
                                   P.PasswordTextBox.Text = Clave
                                   P.OK.PerformClick()
                               End Sub)
        Principal.ModStockToolStripMenuItem.PerformClick()
        Return Abierto(Of ModStock)()
    End Function

    Private Sub Escanear(F As ModStock, Codigo As String)
        ' Types the code and passes Enter to the form's TextBox1_KeyPress handler, as a scanner
        ' would.
        F.TextBox1.Text = Codigo
        Pulsar(F, "TextBox1_KeyPress", Enter())
    End Sub

    <Fact>
    Public Sub IngresoDeStock_SumaAlStockRegistraMovimientosYMandaElExcel()
        Ui.Ejecutar(Sub()
                        ' EnvioInfo SI turns on the Excel file and the mail; mailm is the
                        ' recipient, and Licencia appears in the body.
                        Dim Archivo = Ingresar("1", "UPDATE Parametros SET EnvioInfo = 'SI', mailn = 'tienda@ejemplo.com', mailc = 'x', mailm = 'duenio@ejemplo.com', Licencia = 'Tienda Uno';")
                        Dim F = AbrirModStock("st0ck")
                        Assert.Same(Principal, F.MdiParent)
                        Escanear(F, "7790001")
                        ' b2 in lower case still finds B2, and the next B2 adds to the same row,
                        ' giving quantity 2, rather than a new row.
                        Escanear(F, "b2")
                        Escanear(F, "B2")
                        Assert.Equal({"A1", "B2"}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"1", "2"}, Grilla(F.DataGridView1, 2))
                        Assert.Equal("3", F.TxtCantidad.Text)
                        ' Priced at PrecioRalvaTix: A1 1 × 50 + B2 2 × 20 = 90, shown with the
                        ' es-ES decimal comma.
                        Assert.Equal("90,00", F.TxtTotal.Text)
                        F.TxtFact.Text = "F-0001"
                        ' Holds collection so that whether the first workbook's file is closed
                        ' before the next intake does not depend on when the collector runs.
                        Tapon.Tapar()
                        F.Button7.PerformClick()

                        ' The count is of units, 1 + 2 = 3, not of rows.
                        Assert.Equal({"Se Actualizaron correctamente 3 Productos"}, Vistos)
                        Assert.True(F.IsDisposed)
                        ' A1 goes from 10 to 11 and B2 from 5 to 7.
                        Assert.Equal(11L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'A1'"))
                        Assert.Equal(7L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'B2'"))
                        Dim Movs = Base.Consultar(Archivo, "SELECT Fecha, TipoMovimiento, IdProducto, Cantidad, ImporteUnitario, ImporteTotal, Bonificado, Factura, Usuario FROM MovimientosStock ORDER BY IdProducto")
                        Assert.Equal(2, Movs.Rows.Count)
                        ' One INGRESO per row, with PrecioRalvaTix as the unit price and quantity
                        ' × unit as the total.
                        Assert.Equal({Date.Today, "INGRESO", "A1", 1L, 50.0, 50.0, "NO", "F-0001", "ana"}, Movs.Rows(0).ItemArray)
                        Assert.Equal({Date.Today, "INGRESO", "B2", 2L, 20.0, 40.0, "NO", "F-0001", "ana"}, Movs.Rows(1).ItemArray)

                        Dim Excel = Path.Combine(Carpeta, "C:", "descargas", "StockIngreso.xlsx")
                        Assert.Equal({"Codigo|Descripcion|Cantidad|Imp Unit|Imp Total|Bonificado", "A1|Tornillo|1|50|50|False", "B2|Tuerca|2|20|40|False"}, Hoja(Excel))
                        Dim Correo = File.ReadAllText(Directory.GetFiles(Path.Combine(Carpeta, "correo")).Single())
                        Assert.Contains("To: duenio@ejemplo.com", Correo)
                        Assert.Contains("Subject: Envio Automatico DrateZo", Correo)
                        Assert.Contains("Ingreso de Stock - " & Date.Today.ToString("dd/MM/yyyy") & " Tienda Uno", Correo)
                        Assert.Contains("StockIngreso.xlsx", Correo)
                        Dim Adjunto = Function() Convert.ToBase64String(File.ReadAllBytes(Excel))
                        ' The attachment is base64 broken into lines in the mail text, so line
                        ' breaks are removed before looking for the file's bytes.
                        Assert.Contains(Adjunto(), Correo.Replace(vbCrLf, ""))

                        ' A second intake in the same session saves the workbook again under the same name.
                        Vistos.Clear()
                        ' A new form from the menu, since the previous one was disposed.
                        F = AbrirModStock("st0ck")
                        Escanear(F, "A1")
                        F.TxtFact.Text = "F-0002"
                        F.Button7.PerformClick()
                        Assert.Equal({"Se Actualizaron correctamente 1 Productos"}, Vistos)
                        Assert.Equal(12L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'A1'"))
                        ' The second workbook replaces the first, so only A1 is listed.
                        Assert.Equal({"Codigo|Descripcion|Cantidad|Imp Unit|Imp Total|Bonificado", "A1|Tornillo|1|50|50|False"}, Hoja(Excel))
                        ' The second mail is the file whose text differs from the first.
                        Dim Segundo = Directory.GetFiles(Path.Combine(Carpeta, "correo")).Select(Function(c) File.ReadAllText(c)).Where(Function(c) c <> Correo).Single()
                        Assert.Contains(Adjunto(), Segundo.Replace(vbCrLf, ""))

                        ' A third one, where the export folder can't be made (a file stands in its place), still ends the
                        ' intake: the error is shown, and nothing is saved or mailed.
                        Vistos.Clear()
                        Directory.Delete(Path.Combine(Carpeta, "C:", "descargas"), True)
                        ' A file named descargas where the folder should be makes creating the
                        ' export fail.
                        File.WriteAllText(Path.Combine(Carpeta, "C:", "descargas"), "")
                        F = AbrirModStock("st0ck")
                        Escanear(F, "A1")
                        F.TxtFact.Text = "F-0003"
                        F.Button7.PerformClick()
                        ' The first message is the error and the second the usual success. Stock
                        ' still goes to 12 + 1 = 13, and no third mail is written.
                        Assert.Equal(2, Vistos.Count)
                        Assert.Equal("Se Actualizaron correctamente 1 Productos", Vistos(1))
                        Assert.True(F.IsDisposed)
                        Assert.Equal(13L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'A1'"))
                        Assert.Equal(2, Directory.GetFiles(Path.Combine(Carpeta, "correo")).Length)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClaveDeStockErradaOCancelar_NoAbrenModStock()
        Ui.Ejecutar(Sub()
                        Ingresar("1")
                        ' The first user's password is refused, so ModStock stays closed and the
                        ' error is shown.
                        Assert.Null(AbrirModStock("clave1"))
                        Assert.Equal({"Error en la contraseña"}, Vistos)
                        Vistos.Clear()
                        ' Cancel closes Password with no message and no form.
                        Responder(Of Password)(Sub(P) P.Cancel.PerformClick())
                        Principal.ModStockToolStripMenuItem.PerformClick()
                        Assert.Null(Abierto(Of ModStock)())
                        Assert.Empty(Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub CodigoDesconocidoOAmbiguo_NoAgregaNada()
        Ui.Ejecutar(Sub()
                        ' E5's barcode is B2's product code.
                        Ingresar("1", "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion) VALUES ('E5', 'B2', 'Otro');")
                        Dim F = AbrirModStock("st0ck")
                        ' nada matches nothing, and B2 matches both B2's code and E5's barcode.
                        ' 77900% would match every barcode if read as a LIKE pattern. Each gets
                        ' the same message and nothing is added.
                        For Each Codigo In {"nada", "B2", "77900%"}
                            Escanear(F, Codigo)
                        Next
                        Assert.Equal(Enumerable.Repeat("No se ecuentra el código ingresado", 3), Vistos)
                        Assert.Equal(0, F.DataGridView1.Rows.Count)
                    End Sub)
    End Sub

    <Fact>
    Public Sub PedirCantidad_UnaCantidadNoNumericaOMenorAUnoCuentaUno()
        Ui.Ejecutar(Sub()
                        Ingresar("1")
                        Dim F = AbrirModStock("st0ck")
                        ' CheckBox1 makes each scan ask for a quantity, answered from Entradas.
                        F.CheckBox1.Checked = True
                        ' 4 counts as 4, while x and 0 count as 1 each, giving 6 on one row and a
                        ' total of 6 × 50 = 300.
                        For Each Entrada In {"4", "x", "0"}
                            Entradas.Enqueue(Entrada)
                            Escanear(F, "A1")
                        Next
                        Assert.Equal({"Ingrese la cantidad", "Ingrese la cantidad", "Ingrese la cantidad"}, Vistos)
                        Assert.Equal({"6"}, Grilla(F.DataGridView1, 2))
                        Assert.Equal("300,00", F.TxtTotal.Text)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClicsEnLaGrilla_CambianCantidadBonificanYQuitan_YSinEnvioInfoNoHayExcelNiCorreo()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Ingresar("1")
                        Dim F = AbrirModStock("st0ck")
                        Escanear(F, "A1")
                        Escanear(F, "B2")
                        Escanear(F, "C3")
                        Entradas.Enqueue("5")
                        ' A quantity click answered with 5 sets A1 to 5.
                        Pulsar(F, "DataGridView1_CellClick", Celda(2, 0))
                        Entradas.Enqueue("0")
                        ' Answered with 0, B2 keeps 1.
                        Pulsar(F, "DataGridView1_CellClick", Celda(2, 1))
                        ' Column 5 marks B2 as bonified, so its amount leaves the total.
                        Pulsar(F, "DataGridView1_CellClick", Celda(5, 1))
                        ' Column 6 removes C3's row.
                        Pulsar(F, "DataGridView1_CellClick", Celda(6, 2))
                        Assert.Equal({"A1", "B2"}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"5", "1"}, Grilla(F.DataGridView1, 2))
                        Assert.Equal("6", F.TxtCantidad.Text)
                        ' 5 × 50 for A1 plus B2 bonified at 0 gives 250; the quantity is 5 + 1 =
                        ' 6.
                        Assert.Equal("250,00", F.TxtTotal.Text)
                        ' Two clicks on A1's bonified cell turn it on and off again, leaving 250.
                        Pulsar(F, "DataGridView1_CellClick", Celda(5, 0))
                        Pulsar(F, "DataGridView1_CellClick", Celda(5, 0))
                        Assert.Equal("250,00", F.TxtTotal.Text)

                        F.TxtFact.Text = "F-2"
                        F.Button7.PerformClick()
                        ' The bonified row is saved with SI and a total of 0.
                        Assert.Equal("SI", Base.Valor(Archivo, "SELECT Bonificado FROM MovimientosStock WHERE IdProducto = 'B2'"))
                        Assert.Equal(0.0, Base.Valor(Archivo, "SELECT ImporteTotal FROM MovimientosStock WHERE IdProducto = 'B2'"))
                        Assert.Equal(15L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'A1'"))
                        ' C3 was removed before saving, so its stock stays 3, while A1 goes from
                        ' 10 to 15.
                        Assert.Equal(3L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'C3'"))
                        ' EnvioInfo is not set here, so no workbook and no mail are written.
                        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(Carpeta, "C:", "descargas")))
                        Assert.Empty(Directory.GetFiles(Path.Combine(Carpeta, "correo")))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SinFactura_NoActualizaNada()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Ingresar("1")
                        Dim F = AbrirModStock("st0ck")
                        Escanear(F, "A1")
                        ' With TxtFact empty, the save stops at the message, the form stays open
                        ' and nothing is written.
                        F.Button7.PerformClick()
                        Assert.Equal({"Factura no puede estar vacío"}, Vistos)
                        Assert.False(F.IsDisposed)
                        Assert.Equal(10L, Base.Valor(Archivo, "SELECT CantStock FROM Productos WHERE IdProducto = 'A1'"))
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT COUNT(*) FROM MovimientosStock"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub BuscarProducto_ListaFiltraYElDobleClicAgrega()
        Ui.Ejecutar(Sub()
                        Ingresar("1")
                        Dim F = AbrirModStock("st0ck")
                        ' Button1 shows the search group, which lists every product with four
                        ' columns at level 1.
                        F.Button1.PerformClick()
                        Assert.True(F.GroupBox1.Visible)
                        Assert.Equal(4, F.DataGridView2.Columns.Count)
                        Assert.Equal({"A1", "B2", "C3", "D4"}, Grilla(F.DataGridView2, 0))
                        ' Typing filters by description regardless of case, so tuer keeps only
                        ' Tuerca.
                        F.TextBox3.Text = "tuer"
                        Assert.Equal({"B2"}, Grilla(F.DataGridView2, 0))
                        ' A double-click on the column header adds nothing.
                        Pulsar(F, "DataGridView2_CellDoubleClick", Celda(2, -1))
                        Assert.Equal(0, F.DataGridView1.Rows.Count)
                        ' A double-click on row 0 adds B2 to the intake grid and hides the search.
                        Pulsar(F, "DataGridView2_CellDoubleClick", Celda(2, 0))
                        Assert.False(F.GroupBox1.Visible)
                        Assert.Equal({"B2"}, Grilla(F.DataGridView1, 0))
                    End Sub)
    End Sub

    <Fact>
    Public Sub NivelMayorA2_OcultaLosImportesYElPrecioEnLaBusqueda()
        Ui.Ejecutar(Sub()
                        ' Level 3 is above 2, so the amount columns and the total are hidden.
                        Ingresar("3")
                        Dim F = AbrirModStock("st0ck")
                        Assert.False(F.DataGridView1.Columns("Importe").Visible)
                        Assert.False(F.DataGridView1.Columns("ImpTotal").Visible)
                        Assert.False(F.TxtTotal.Visible)
                        F.Button1.PerformClick()
                        ' The search grid drops the price column, and it still has 3 columns after
                        ' the filter rebuilds it.
                        Assert.Equal(3, F.DataGridView2.Columns.Count)
                        F.TextBox3.Text = "tuer"
                        Assert.Equal(3, F.DataGridView2.Columns.Count)
                    End Sub)
    End Sub

    ''' <summary>Sales and movements after the chosen day (Today - 3), and one sale on that day.</summary>
    Private Shared Function Posteriores() As String
        ' D(n) is midnight n days before today, as invariant text for the SQL.
        Dim D = Function(Dias As Integer) Date.Today.AddDays(-Dias).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        ' Day 3 is the chosen day. B2 has one sale on day 2 and an intake of 4 on day 1.
        Return "INSERT INTO Ventas (IdVenta, Fecha, IdProducto, Cantidad) VALUES (1, '" & D(3) & "', 'A1', 1), (2, '" & D(1) & "', 'A1', 2), (3, '" & D(2) & "', 'B2', 1), (4, '" & D(1) & "', 'C3', 9);" &
               "INSERT INTO MovimientosStock (Fecha, TipoMovimiento, IdProducto, Cantidad) VALUES ('" & D(1) & "', 'INGRESO', 'B2', 4), ('" & D(0) & "', 'AJUSTE', 'A1', 1);"
    End Function

    <Fact>
    Public Sub VerStock_StockALaFechaConElTotalYLaExportacionAExcel()
        Ui.Ejecutar(Sub()
                        Ingresar("1", Posteriores())
                        Principal.VerStockToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of VerStock)()
                        Assert.Same(Principal, F.MdiParent)
                        F.DateTimePicker2.Value = Date.Today.AddDays(-3)
                        F.Button1.PerformClick()
                        Assert.Equal({"A1", "B2"}, Grilla(F.DataGridView1, 0))
                        ' B2 has 5 now, plus the 1 sold after that day, minus the 4 taken in after
                        ' it, which gives 2. Only A1 and B2 are listed, and the total is 13 + 2 =
                        ' 15.
                        Assert.Equal({"13", "2"}, Grilla(F.DataGridView1, 6))
                        Assert.Equal("15", F.Cantidad.Text)
                        Assert.True(F.DataGridView1.Columns("PrecioRalvaTix").Visible)
                        ' Button1 is disabled once the stock is shown.
                        Assert.False(F.Button1.Enabled)

                        Dim Excel = Path.Combine(Carpeta, "stock.xlsx")
                        ' The path answers the save dialog.
                        Entradas.Enqueue(Excel)
                        F.Button8.PerformClick()
                        Assert.Equal({"Guardar archivo Excel", "Archivo exportado correctamente en: " & Excel}, Vistos)
                        ' The workbook holds the grid's columns and rows under a header line.
                        Assert.Equal({"IdProducto|CodBarras|Descripcion|PrecioPublico|PrecioProfesional|PrecioRalvaTix|Cantidad", "A1|7790001|Tornillo|100|80|50|13", "B2|7790002|Tuerca|40|30|20|2"}, Hoja(Excel))
                    End Sub)
    End Sub

    <Fact>
    Public Sub VerStock_Copiar_PoneLaGrillaEnElPortapapeles()
        Ui.Ejecutar(Sub()
                        Ingresar("1")
                        Principal.VerStockToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of VerStock)()
                        F.Button1.PerformClick()
                        ' Copies the whole grid with its header to the clipboard as tab-separated
                        ' lines.
                        F.btnCopiar.PerformClick()
                        Dim Texto = Clipboard.GetText()
                        ' The grid's row headers give each line an empty first cell.
                        Assert.Equal({vbTab & "IdProducto" & vbTab & "CodBarras" & vbTab & "Descripcion" & vbTab & "PrecioPublico" & vbTab & "PrecioProfesional" & vbTab & "PrecioRalvaTix" & vbTab & "Cantidad",
                                      vbTab & "A1" & vbTab & "7790001" & vbTab & "Tornillo" & vbTab & "100" & vbTab & "80" & vbTab & "50" & vbTab & "10",
                                      vbTab & "B2" & vbTab & "7790002" & vbTab & "Tuerca" & vbTab & "40" & vbTab & "30" & vbTab & "20" & vbTab & "5"},
                                     Texto.Replace(vbCr, "").Split(ChrW(10)))
                        ' The copy leaves no cell selected.
                        Assert.Equal(0, F.DataGridView1.SelectedCells.Count)
                    End Sub)
    End Sub

    <Fact>
    Public Sub VerStock_SinNivel1_OcultaPrecioRalvaTix_YUnStockVacioNoSuma()
        Ui.Ejecutar(Sub()
                        ' E5 has no stock value at all.
                        Ingresar("2", "INSERT INTO Productos (IdProducto, Descripcion, PrecioPublico, CantStock, ControlaStock) VALUES ('E5', 'Taco', '10', NULL, 'SI');")
                        Principal.VerStockToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of VerStock)()
                        F.Button1.PerformClick()
                        ' Level 2 hides PrecioRalvaTix, which level 1 sees.
                        Assert.False(F.DataGridView1.Columns("PrecioRalvaTix").Visible)
                        Assert.Equal({"10", "5", ""}, Grilla(F.DataGridView1, 6))
                        ' E5's empty stock adds nothing, so the total is 10 + 5 = 15.
                        Assert.Equal("15", F.Cantidad.Text)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Depot quantities of 40 for A1 and 12 for B2, alongside store stocks of 10 and 5.
    ''' </summary>
    Const Deposito = "INSERT INTO ProductosDeposito (IdProducto, CodigoBarras, Descripcion, CantStock) VALUES ('A1', '7790001', 'Tornillo', 40), ('B2', '7790002', 'Tuerca', 12);"

    <Fact>
    Public Sub StockDeposito_ListaFiltraYMuestraElDepositoJuntoALaTienda()
        Ui.Ejecutar(Sub()
                        Ingresar("1", Deposito)
                        Principal.StockDepositoToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of StockDeposito)()
                        Assert.Same(Principal, F.MdiParent)
                        Assert.Equal({"A1", "B2"}, Grilla(F.DataGridView1, 0))
                        F.TextBox1.Text = "7790001"
                        ' Scanning a barcode fills DataGridView2 with the product, the depot
                        ' quantity and the store quantity, then clears the box.
                        Pulsar(F, "TextBox1_KeyPress", Enter())
                        Assert.Equal({"A1", "Tornillo", "40", "10"}, Grilla(F.DataGridView2, 1))
                        Assert.Equal("", F.TextBox1.Text)
                        F.TextBox2.Text = "tuer"
                        Assert.Equal({"B2"}, Grilla(F.DataGridView1, 0))
                        ' Double-clicking the filtered list shows B2 in the same layout.
                        Pulsar(F, "DataGridView1_CellDoubleClick", Celda(1, 0))
                        ' DataGridView2 has one label-value pair per line: column 0 holds the
                        ' labels and column 1 the values.
                        Assert.Equal({"IdProducto", "Descripción", "Cantidad en Depósito", "Cantidad en Stock"}, Grilla(F.DataGridView2, 0))
                        Assert.Equal({"B2", "Tuerca", "12", "5"}, Grilla(F.DataGridView2, 1))
                        F.TextBox1.Text = "000"
                        ' An unknown barcode shows the message and empties DataGridView2.
                        Pulsar(F, "TextBox1_KeyPress", Enter())
                        Assert.Equal({"No se encuentra el Código de Barras ingresado"}, Vistos)
                        Assert.Equal(0, F.DataGridView2.Rows.Count)
                    End Sub)
    End Sub

    <Fact>
    Public Sub IngProducto_Guardar_InsertaElProducto()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Ingresar("1")
                        Principal.IngProductoToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of IngProducto)()
                        Assert.Same(Principal, F.MdiParent)
                        F.TxtCodigo.Text = "N1"
                        F.TxtCodBarras.Text = "7790100"
                        F.TxtDescrip.Text = "Martillo d'acero"
                        F.TxtPrecioPublico.Text = ""
                        ' The public and SH prices are left blank, and the professional price is
                        ' in es-ES notation.
                        F.TxtPrecioProfesional.Text = "1.250,50"
                        F.TxtPrecioSH.Text = ""
                        F.Button7.PerformClick()
                        Assert.Equal({"Se Ingreso Correctamente"}, Vistos)
                        Assert.True(F.IsDisposed)
                        ' Blanks become 0 and 1.250,50 becomes 1250.5. Stock starts at 0,
                        ' ControlaStock at SI, and the apostrophe is stored as typed.
                        Assert.Equal({"N1", "7790100", "Martillo d'acero", 0.0, 1250.5, 0.0, 0L, "SI"},
                                     Base.Consultar(Archivo, "SELECT * FROM Productos WHERE IdProducto = 'N1'").Rows(0).ItemArray)
                        ' The blank public price is stored as the number 0, as Access's number column needs.
                        Assert.Equal("real", Base.Valor(Archivo, "SELECT typeof(PrecioPublico) FROM Productos WHERE IdProducto = 'N1'"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub IngProducto_CodigoOBarrasUsadosOVacios_SeRechazan()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Ingresar("1")
                        Principal.IngProductoToolStripMenuItem.PerformClick()
                        Dim F = Abierto(Of IngProducto)()
                        ' a1 is A1's code in another case and 7790002 is B2's barcode; the last
                        ' two pairs each leave one field empty. All four get the same message.
                        For Each Par In {({"a1", "7790100"}), ({"N1", "7790002"}), ({"", "7790100"}), ({"N1", ""})}
                            F.TxtCodigo.Text = Par(0)
                            F.TxtCodBarras.Text = Par(1)
                            F.Button7.PerformClick()
                        Next
                        Assert.Equal(Enumerable.Repeat("Se a encontrado un error, verifique codigo de producto y de barras", 4), Vistos)
                        ' Productos still holds the four products it started with.
                        Assert.Equal(4L, Base.Valor(Archivo, "SELECT COUNT(*) FROM Productos"))
                    End Sub)
    End Sub
End Class
