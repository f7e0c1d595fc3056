Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>MySql Datos: products from Access to the web's MySQL, and the upkeep jobs on the Access tables.</summary>
Public Class MySqlDatosTests
    ''' <summary>
    ''' Connection string for the web database. The helpers EnWeb and DeWeb use it directly, and the
    ''' constructor gives the same string to the program, so the tests and the forms see the same
    ''' tables.
    ''' </summary>
    Private Const Web = "Server=127.0.0.1;Port=3306;Database=dratezo;Uid=dratezo;Pwd=dratezo"
    ''' <summary>
    ''' Two products for the price and stock jobs. P1 has public price 1500, professional price 80.5
    ''' and stock 5. P2, the imported one, has public price 0 and its own RalvaTix price of 150,
    ''' which the RalvaTix update leaves as it is.
    ''' </summary>
    Private Const Productos = "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, ControlaStock) VALUES " &
        "('P1', '7791', 'Shampoo', 1500, 80.5, 0, 5, 'SI'), ('P2', '7792', 'Importado', 0, 200, 150, 3, 'SI');"
    ''' <summary>
    ''' A single ActProductos row, A1, with public price 1000 and professional price 800, which the
    ''' Z jobs below update.
    ''' </summary>
    Private Const Act = "INSERT INTO ActProductos (Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional) VALUES ('A1', '111', 'Shampoo', 1000, 800);"
    ''' <summary>
    ''' A column list and rows with no table name, so the same data can follow INSERT INTO
    ''' ZProfesional or INSERT INTO ZPublico. A1 matches the ActProductos row with a new barcode and
    ''' new prices, A9 is new, and the doubled quote stores one apostrophe.
    ''' </summary>
    Private Const Nuevos = " (Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional) VALUES ('A1', '222', 'Shampoo nuevo', 1100, 900), ('A9', '999', 'Tinte d''oro', 500, 400);"

    ''' <summary>
    ''' The database file made by Base.Preparar in Abrir; DeAccess reads from it, so Abrir must run
    ''' first.
    ''' </summary>
    Private Archivo As String
    Private F As Global.DrateZo.MySql

    ''' <summary>
    ''' Runs before each test, so every form that reads ConexionMySql talks to the database the
    ''' helpers use. The no-server case overwrites the setting, and the next test's constructor puts
    ''' it back.
    ''' </summary>
    Public Sub New()
        Global.DrateZo.My.MySettings.Default("ConexionMySql") = Web
    End Sub

    ''' <summary>Prepares the database and the main window as a login would, and opens MySql Datos from its menu.</summary>
    Private Sub Abrir(Optional Extra As String = "")
        ' Extra is SQL run on the fresh database, giving each test the rows it needs.
        Archivo = Base.Preparar(Extra)
        Dim ci As New CultureInfo("es-ES")
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = ci
        Dim Principal = Global.DrateZo.My.MyProject.Forms.MDIParent1
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = "1"
        Principal.Show()
        ' The menu item shows the MySql form, and F then refers to that same default instance.
        Principal.MySqlToolStripMenuItem.PerformClick()
        F = Global.DrateZo.My.MyProject.Forms.MySql
        Assert.True(F.Visible)
    End Sub

    ''' <summary>
    ''' Sets up the web tables without going through the program, for the state a test starts from.
    ''' </summary>
    Private Shared Sub EnWeb(Sql As String)
        Using Cn As New MySqlConnection(Web)
            Cn.Open()
            ' Call is needed to run a method on a New object as a statement; the Using closes the
            ' connection afterwards.
            Call New MySqlCommand(Sql, Cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Turns each row into its values joined by "|", formatted invariantly, so decimals read with a
    ''' point (72.45) and DBNull becomes an empty field.
    ''' </summary>
    Private Shared Function Filas(Tabla As DataTable) As String()
        Return Tabla.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))).ToArray()
    End Function

    Private Shared Function DeWeb(Sql As String) As String()
        Using Cn As New MySqlConnection(Web)
            Dim Tabla As New DataTable
            ' Fill opens and closes the connection by itself.
            Call New MySqlDataAdapter(Sql, Cn).Fill(Tabla)
            Return Filas(Tabla)
        End Using
    End Function

    ''' <summary>
    ''' Gives the same row format as DeWeb, read from the program's own database file.
    ''' </summary>
    Private Function DeAccess(Sql As String) As String()
        Return Filas(Base.Consultar(Archivo, Sql))
    End Function

    <Fact>
    Public Sub SubirProductos_LlevaActProductosAProductosMixtoYMulti()
        Ui.Ejecutar(Sub()
                        ' The tables are emptied first, so the comparison below sees only what the
                        ' three uploads wrote.
                        For Each T In {"productos", "productosmixto", "productosmulti"}
                            EnWeb("DELETE FROM " & T)
                        Next
                        Abrir("INSERT INTO ActProductos (Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional) VALUES " &
                              "('A1', '111', 'Shampoo ñandú', 1500.5, 1200), ('A2', '112', 'Crema d''oro', 800, 640), ('A3', '113', 'Tinte', 0, 300);")
                        ' Button1, Button10 and Button12 each fill one of the three tables; the
                        ' loop below expects the same three rows in each.
                        F.Button1.PerformClick()
                        F.Button10.PerformClick()
                        F.Button12.PerformClick()
                        For Each T In {"productos", "productosmixto", "productosmulti"}
                            ' ñ and the apostrophe arrive unchanged. 1500,5 keeps its comma even
                            ' though Filas formats invariantly, so the column holds that value as
                            ' text.
                            Assert.Equal({"A1|111|Shampoo ñandú|1500,5|1200", "A2|112|Crema d'oro|800|640", "A3|113|Tinte|0|300"},
                                         DeWeb("SELECT codigo, codigobarras, descripcion, preciopublico, precioprofesional FROM " & T & " ORDER BY codigo"))
                        Next
                        ' None of the three uploads showed a message.
                        Assert.Empty(Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SubirProductos_UnoSoloSubeMuchosDe50En50YSinServidorAvisaElError()
        Ui.Ejecutar(Sub()
                        EnWeb("DELETE FROM productos")
                        Abrir(Act)
                        F.Button1.PerformClick()
                        Assert.Equal({"A1|111|Shampoo|1000|800"}, DeWeb("SELECT codigo, codigobarras, descripcion, preciopublico, precioprofesional FROM productos"))
                        ' 120 rows go up in three INSERTs of at most 50.
                        EnWeb("DELETE FROM productos")
                        ' M2 to M120 is 119 rows, which with A1 makes 120, sent in batches of 50,
                        ' 50 and 20.
                        Funcionesbd.SQL = "INSERT INTO ActProductos (Codigo, Descripcion) VALUES " & String.Join(", ", Enumerable.Range(2, 119).Select(Function(n) "('M" & n & "', 'Item')"))
                        Funcionesbd.Conectarse()
                        ' SHOW GLOBAL STATUS returns a Variable_name|Value row. The second field
                        ' is the server's running count of INSERT statements, read before and
                        ' after the upload.
                        Dim Inserts = Function() CInt(DeWeb("SHOW GLOBAL STATUS LIKE 'Com_insert'")(0).Split("|"c)(1))
                        Dim Antes = Inserts()
                        F.Button1.PerformClick()
                        Assert.Equal(3, Inserts() - Antes)
                        Assert.Equal({"120"}, DeWeb("SELECT COUNT(*) FROM productos"))
                        ' Nothing listens on port 1, so the upload fails; exactly one error
                        ' message is shown and the form stays open.
                        Global.DrateZo.My.MySettings.Default("ConexionMySql") = "Server=127.0.0.1;Port=1;Database=dratezo;Uid=dratezo;Pwd=dratezo"
                        F.Button1.PerformClick()
                        Assert.Single(Vistos)
                        Assert.True(F.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub BorrarTodaLaTabla_VaciaSoloProductos()
        Ui.Ejecutar(Sub()
                        EnWeb("DELETE FROM productos")
                        EnWeb("DELETE FROM productosmixto")
                        EnWeb("INSERT INTO productos (codigo) VALUES ('X1'), ('X2')")
                        EnWeb("INSERT INTO productosmixto (codigo) VALUES ('X1')")
                        Abrir()
                        ' Button4 empties productos and leaves productosmixto untouched.
                        F.Button4.PerformClick()
                        Assert.Empty(DeWeb("SELECT codigo FROM productos"))
                        Assert.Equal({"X1"}, DeWeb("SELECT codigo FROM productosmixto"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CadaBotonSePuedePulsar_NingunoQuedaTapado()
        Ui.Ejecutar(Sub()
                        Abrir()
                        For Each B In F.Controls.OfType(Of Button)()
                            ' The centre of the button, in the form's client coordinates.
                            Dim Centro As New Point(B.Left + B.Width \ 2, B.Top + B.Height \ 2)
                            Assert.True(F.ClientRectangle.Contains(Centro), B.Name)
                            ' GetChildAtPoint returns the topmost child at that point, so any
                            ' control lying over the button would fail this check.
                            Assert.Same(B, F.GetChildAtPoint(Centro))
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub Actualizar_PrecioRalvaTixEsElProfesionalMenosElPorcentajeSalvoImportados()
        Ui.Ejecutar(Sub()
                        ' With Porcentaje 10, P1 gets 80.5 − 10% = 72.45, while P2 keeps its 150.
                        Abrir("UPDATE Parametros SET Porcentaje = 10;" & Productos)
                        F.Button3.PerformClick()
                        Assert.Equal({"P1|72.45", "P2|150"}, DeAccess("SELECT IdProducto, PrecioRalvaTix FROM Productos ORDER BY IdProducto"))
                        Assert.Equal({"Se actualizó correctamente"}, Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ActualizarDesdeZProfesional_ModificaLosQueEstanEIngresaLosNuevos()
        Ui.Ejecutar(Sub()
                        Abrir(Act & "INSERT INTO ZProfesional" & Nuevos)
                        ' Button5 gives A1 ZProfesional's barcode 222 and prices 1100 and 900 but
                        ' keeps its description, Shampoo. A9 is added with all its fields, and
                        ' ZProfesional keeps both rows.
                        F.Button5.PerformClick()
                        Assert.Equal({"A1|222|Shampoo|1100|900", "A9|999|Tinte d'oro|500|400"},
                                     DeAccess("SELECT Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional FROM ActProductos ORDER BY Codigo"))
                        Assert.Equal({"A1", "A9"}, DeAccess("SELECT Codigo FROM ZProfesional ORDER BY Codigo"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ZProfesionalModifica_CambiaBarrasYProfesionalYSacaLoHechoDeZProfesional()
        Ui.Ejecutar(Sub()
                        Abrir(Act & "INSERT INTO ZProfesional" & Nuevos)
                        ' Button13 only touches codes already in ActProductos. A1 gets barcode 222
                        ' and professional price 900, and its public price of 1000 stays. A1
                        ' leaves ZProfesional and A9 stays.
                        F.Button13.PerformClick()
                        Assert.Equal({"A1|222|Shampoo|1000|900"},
                                     DeAccess("SELECT Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional FROM ActProductos"))
                        Assert.Equal({"A9"}, DeAccess("SELECT Codigo FROM ZProfesional"))
                        Assert.Equal({"Se actualizó correctamente"}, Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ZProfesionalIngresar_AgregaTodoAActProductosYVaciaZProfesional()
        Ui.Ejecutar(Sub()
                        Abrir("INSERT INTO ZProfesional" & Nuevos)
                        ' With ActProductos empty, both rows go in with every field, the new
                        ' description included, and ZProfesional is emptied.
                        F.Button14.PerformClick()
                        Assert.Equal({"A1|222|Shampoo nuevo|1100|900", "A9|999|Tinte d'oro|500|400"},
                                     DeAccess("SELECT Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional FROM ActProductos ORDER BY Codigo"))
                        Assert.Empty(DeAccess("SELECT Codigo FROM ZProfesional"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ZPublico_CambiaBarrasYPublicoYSacaLoHechoDeZPublico()
        Ui.Ejecutar(Sub()
                        Abrir(Act & "INSERT INTO ZPublico" & Nuevos)
                        ' Button15 does the same for the public price. A1 gets barcode 222 and
                        ' public price 1100, its professional price of 800 stays, and only A9
                        ' remains in ZPublico.
                        F.Button15.PerformClick()
                        Assert.Equal({"A1|222|Shampoo|1100|800"},
                                     DeAccess("SELECT Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional FROM ActProductos"))
                        Assert.Equal({"A9"}, DeAccess("SELECT Codigo FROM ZPublico"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ActualizarStockZStock_PoneLaCantidadEnProductosYSacaLoHecho()
        Ui.Ejecutar(Sub()
                        Abrir(Productos & "INSERT INTO Zstock (Codigo, Cantidad) VALUES ('P1', 12), ('X9', 4);")
                        ' P1's stock becomes Zstock's 12, not 5 + 12. P2 is absent from Zstock and
                        ' keeps 3. X9 has no product and stays in Zstock.
                        F.Button6.PerformClick()
                        Assert.Equal({"P1|12", "P2|3"}, DeAccess("SELECT IdProducto, CantStock FROM Productos ORDER BY IdProducto"))
                        Assert.Equal({"X9|4"}, DeAccess("SELECT Codigo, Cantidad FROM Zstock"))
                        Assert.Equal({"Se actualizó correctamente"}, Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub PrecioPublicoEnCeroDeZStock_AnulaElPrecioYSacaLoHecho()
        Ui.Ejecutar(Sub()
                        Abrir(Productos & "INSERT INTO Zstock (Codigo, Cantidad) VALUES ('P1', 12), ('X9', 4);")
                        ' Button8 sets P1's public price to 0 and leaves its professional price;
                        ' P2 already had 0. P1 leaves Zstock and X9 stays.
                        F.Button8.PerformClick()
                        Assert.Equal({"P1|0", "P2|0"}, DeAccess("SELECT IdProducto, PrecioPublico FROM Productos ORDER BY IdProducto"))
                        Assert.Equal({"P1|80.5"}, DeAccess("SELECT IdProducto, PrecioProfesional FROM Productos WHERE IdProducto = 'P1'"))
                        Assert.Equal({"X9"}, DeAccess("SELECT Codigo FROM Zstock"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub EliminarProductosDeZStock_SoloLosQueNuncaSeVendieron()
        Ui.Ejecutar(Sub()
                        Abrir(Productos & "INSERT INTO Zstock (Codigo, Cantidad) VALUES ('P1', 1), ('P2', 1), ('X9', 4);" &
                              "INSERT INTO Ventas (IdVenta, Fecha, IdProducto, Descripcion, Cantidad, Precio, Descuento, Recargo, PrecioVta, TipoVenta, Usuario, Cliente) " &
                              "VALUES (1, '2025-03-10 09:30:00', 'P1', 'Shampoo', 1, 1500, 0, 0, 1500, 'Publico', 'ana', '');")
                        ' P2 has no sale, so it is deleted from Productos and from Zstock. P1 has
                        ' a sale in Ventas and stays in both. X9 stays in Zstock.
                        F.Button9.PerformClick()
                        Assert.Equal({"P1"}, DeAccess("SELECT IdProducto FROM Productos"))
                        Assert.Equal({"P1", "X9"}, DeAccess("SELECT Codigo FROM Zstock ORDER BY Codigo"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub LlevarVentasACompAfip_UnComprobantePorVentaFiscalConNetoEIva()
        Ui.Ejecutar(Sub()
                        ' Two payments: sale 7 is Fiscal and sale 8 is a Remito. Point of sale 3
                        ' comes from Parametros.
                        Abrir("UPDATE Parametros SET PuntoVta = '3';" &
                              "INSERT INTO PagoVentas (IdVenta, Fecha, Hora, TotalFinal, TipoFact, NumeroFact) VALUES " &
                              "(7, '2025-03-10 00:00:00', '09:30', 1210, 'Fiscal', '15'), (8, '2025-03-11 00:00:00', '10:00', 500, 'Remito', '0');")
                        ' Only the Fiscal sale becomes a CompAfip row. Its total of 1210 splits
                        ' into 1000 net and 210 IVA (21% of 1000), number 15 and point 3 are
                        ' carried over, and CAE, due date and bar code stay "-".
                        F.Button7.PerformClick()
                        Assert.Equal({"7|03/10/2025 00:00:00|083|1000|210|1210|-|-|3|15|-|096|1|"},
                                     DeAccess("SELECT IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre FROM CompAfip"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CambiarCodigo_LIMP0022BPasaALIMP0027EnProductosYVentas()
        ' The same two sale lines go into Ventas, VentasPend and VentasEliminadas.
        Const Linea = " (IdVenta, Fecha, IdProducto, Descripcion, Cantidad, Precio, Descuento, Recargo, PrecioVta, TipoVenta, Usuario, Cliente) VALUES " &
            "(1, '2025-03-10 09:30:00', 'LIMP-0022B', 'Limpiador', 1, 100, 0, 0, 100, 'Publico', 'ana', ''), (1, '2025-03-10 09:30:00', 'LIMP-0023', 'Otro', 1, 100, 0, 0, 100, 'Publico', 'ana', '');"
        Ui.Ejecutar(Sub()
                        Abrir("INSERT INTO Productos (IdProducto, Descripcion) VALUES ('LIMP-0022B', 'Limpiador'), ('LIMP-0023', 'Otro');" &
                              "INSERT INTO Ventas" & Linea & "INSERT INTO VentasPend" & Linea & "INSERT INTO VentasEliminadas" & Linea)
                        ' Button11 rewrites LIMP-0022B as LIMP-0027 in all four tables. LIMP-0023
                        ' is unchanged, showing that only that exact code is rewritten.
                        F.Button11.PerformClick()
                        For Each T In {"Productos", "Ventas", "VentasPend", "VentasEliminadas"}
                            Assert.Equal({"LIMP-0023", "LIMP-0027"}, DeAccess("SELECT IdProducto FROM " & T & " ORDER BY IdProducto"))
                        Next
                        Assert.Equal({"Se actualizó correctamente"}, Vistos)
                    End Sub)
    End Sub
End Class
