Imports System.Globalization
Imports System.Threading
Imports ClosedXML.Excel
Imports MySql.Data.MySqlClient

''' <summary>Caja (Caja Diaria), opened from the MDIParent1 menu behind a login.</summary>
Public Class CajaTests

    ''' <summary>
    ''' The program's default MDIParent1 instance, whose user and access-level labels and Caja menu
    ''' item every test drives.
    ''' </summary>
    Private Shared ReadOnly Property Principal As MDIParent1
        Get
            Return Global.DrateZo.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>The culture, user and level that a login leaves, a database from Datos.sql plus Extra, Caja opened from the menu.</summary>
    Private Shared Function Abrir(ByRef Archivo As String, Optional Extra As String = "", Optional Datos As Action = Nothing) As Caja
        ' Venta builds its dates with CStr and its amounts with string concatenation, and both
        ' follow the current culture. Setting Spanish with a dd/MM/yyyy short date before anything
        ' is written keeps those values in the same format the program uses, and gives the comma
        ' decimals seen in the expected texts.
        Dim Cultura As New CultureInfo("es-ES")
        Cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = Cultura
        ' Archivo receives the path of the freshly prepared database, with Extra applied. Tests
        ' later pass this path to Base.Consultar and Base.Valor to check what the form wrote.
        Archivo = Base.Preparar(Extra)
        ' Datos runs after preparation so its inserts land in the new database, and before the
        ' form opens so the form's first load already shows them.
        If Datos IsNot Nothing Then Datos()
        ' The user and level are set as a login would leave them, before the menu click opens
        ' Caja. Rows saved by the form carry this user, as the stored 'ana' values show.
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = "1"
        Principal.Show()
        Principal.CajaToolStripMenuItem.PerformClick()
        Dim F = Global.DrateZo.My.MyProject.Forms.Caja
        ' PerformClick only starts the opening, so the test waits until the form is visible and
        ' then pumps pending messages before touching its controls.
        Esperar(Function() F.Visible)
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>
    ''' The statement goes through the program's own Funcionesbd by way of its shared SQL field, so
    ''' test data reaches the same database the form reads.
    ''' </summary>
    Private Shared Sub Ejecutar(Sentencia As String)
        Funcionesbd.SQL = Sentencia
        Funcionesbd.Conectarse()
    End Sub

    ''' <summary>A sale as the sales code leaves it: a line, its payment row (TipoTarjeta "NO" and "-" without a card)
    ''' and one open Caja row for each way of paying, dated today as the program writes dates.</summary>
    Private Shared Sub Venta(Id As Integer, Efectivo As Double, Tarjeta As Double, MercadoPago As Double, Optional TipoFact As String = "Manual",
                             Optional TipoTarjeta As String = "NO", Optional Entidad As String = "-", Optional Montos As String = "-", Optional Producto As String = "P1")
        ' Under the culture set in Abrir, Hoy is today's date as dd/MM/yyyy. Total is the sum of
        ' the three ways of paying and is written as both the line price and the payment total.
        Dim Hoy = CStr(Date.Now.Date), Total = Efectivo + Tarjeta + MercadoPago
        Ejecutar("Insert into Ventas (IdVenta, Fecha, IdProducto, Descripcion, Cantidad, Precio, Descuento, Recargo, PrecioVta, TipoVenta, Usuario, Cliente) " &
                 "values ('" & Id & "','" & Hoy & "','" & Producto & "','Articulo " & Producto & "','1','" & Total & "','0','0','" & Total & "','Publico','ana','-')")
        ' The card coupon ('777') and instalments ('1') are filled in only when the card amount is
        ' above zero, otherwise '-'. NumeroFact is 100 + Id, so sale 2 shows invoice 102.
        Ejecutar("Insert into PagoVentas (IdVenta, Fecha, Hora, TotalVta, TotalDescuento, TotalRecargo, ImporteDescuento, ImporteRecargo, TotalFinal, PagoEfectivo, PagoTarjeta, PagoMercadoPago, TipoTarjeta, TipoFact, NumeroFact, EntidadTarjeta, CuponTarjeta, CuotasTarjeta, ComentariosMP) " &
                 "values ('" & Id & "','" & Hoy & "','10:15:00','" & Total & "','0','0','0','0','" & Total & "','" & Efectivo & "','" & Tarjeta & "','" & MercadoPago & "','" & TipoTarjeta & "','" & TipoFact & "','" & (100 + Id) & "','" & Entidad & "','" & If(Tarjeta > 0, "777", "-") & "','" & If(Tarjeta > 0, "1", "-") & "','" & Montos & "')")
        ' A Caja row is written only for each amount above zero. For example, Venta(4, 0, 250,
        ' 300) writes a Tarjeta row of 250 and a MercadoPago row of 300, but no Efectivo row.
        For Each Pago In {Tuple.Create("Efectivo", Efectivo), Tuple.Create("Tarjeta", Tarjeta), Tuple.Create("MercadoPago", MercadoPago)}
            If Pago.Item2 > 0 Then
                Ejecutar("Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) " &
                         "values ('" & Id & "','" & Hoy & "','" & TimeString & "','Venta de Productos o Servicios','" & Pago.Item1 & "','" & Pago.Item2 & "','0','NO','ana')")
            End If
        Next
    End Sub

    Private Shared Function Resumen(F As Caja) As String()
        ' Each line of the day summary grid becomes "label=value" from its first two cells,
        ' matching the format of ResumenDelDia.
        Return F.DataGridView2.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & "=" & CStr(r.Cells(1).Value)).ToArray()
    End Function

    ''' <summary>P1 controls stock and goes to the web, S1 is a service, P0 has no price.</summary>
    Private Const Productos = "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, ControlaStock) VALUES " &
        "('P1', '779001', 'Shampoo ''Suave''', 1234.5, 1000, 800, 7, 'SI'), ('S1', '', 'Corte', 500, 0, 0, 0, 'NO'), ('P0', '779002', 'Sin precio', 0, 0, 0, 3, 'SI');"

    ''' <summary>Sales 1 to 4 (cash, one card, a credit/debit split, MercadoPago with a transfer), a cash expense and a
    ''' withdrawal as Caja's own buttons write them.</summary>
    Private Shared Sub Dia()
        ' Sale 1 is 1000 cash on a Fiscal invoice. Sale 2 is 1500 on a VISA credit card, Manual,
        ' for service S1. Sale 3 is a Fiscal 1000 card payment split 600 credit VISA and 400 debit
        ' MAESTRO. Sale 4 is Manual, 250 by transfer plus 300 by MercadoPago.
        Venta(1, 1000, 0, 0, "Fiscal")
        Venta(2, 0, 1500, 0, , "CREDITO", "VISA", , "S1")
        Venta(3, 0, 1000, 0, "Fiscal", "CREDITO/DEBITO", "VISA/MAESTRO", "600,00/400,00")
        Venta(4, 0, 250, 300, , "TRANSFERENCIA", "BANCO", , "S1")
        ' A 100 cash expense with IdVenta 0, which the Button8 filter in the first test singles
        ' out as the only row with an Egreso.
        Ejecutar("Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) values ('0','" & Date.Now.Date & "','" & TimeString & "','Bolsas','Efectivo','0','100','NO','ana')")
        ' A 200 cash withdrawal under the description 'Retiro Cierre Caja', the same row Button17
        ' writes. The summary reports it as "Retiro de Caja" instead of as an expense.
        Ejecutar("Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) values ('0','" & CStr(Date.Now.Date) & "','" & TimeString & "','Retiro Cierre Caja','Efectivo','0','200','NO','ana')")
    End Sub

    ''' <summary>
    ''' Expected summary after Dia. Cash is 1000 − 100 − 200 = 700. Card is 1500 + 1000 + 250 =
    ''' 2750. Fiscal is sales 1 and 3 (1000 + 1000 = 2000). Manual is sales 2 and 4 (1500 + 550 =
    ''' 2050). VISA is 1500 + 600 = 2100 and MAESTRO is 400.
    ''' </summary>
    Private Shared ReadOnly ResumenDelDia As String() = {
        "Ingreso Efectivo=1.000,00", "Egreso Efectivo=100,00", "Retiro de Caja=200,00", "Efectivo Total=700,00",
        "Ingreso Tarjeta=2.750,00", "Egreso Tarjeta=0,00", "Tarjeta Total=2.750,00",
        "Ingreso MercadoPago=300,00", "Egreso MercadoPago=0,00", "MercadoPago Total=300,00",
        "Total Factura Fiscal=2.000,00", "Total Factura Manual=2.050,00",
        "Tarj. de Crédito=--------------", "VISA=2.100,00", "Tarj. de Débito=--------------", "MAESTRO=400,00", "Transferencias=250,00"}

    Private Shared Function Temporal(Extension As String) As String
        ' The "N" GUID format (32 hex digits) gives each test its own file or folder name in the
        ' temp directory.
        Return Path.Combine(Path.GetTempPath(), "caja-" & Guid.NewGuid().ToString("N") & Extension)
    End Function

    ''' <summary>
    ''' The local MariaDB used as the web database. One test stores this string in the ConexionMySql
    ''' setting so the program reaches the same server.
    ''' </summary>
    Private Const Web = "Server=127.0.0.1;Port=3306;Database=dratezo;Uid=dratezo;Pwd=dratezo"

    ''' <summary>Runs a statement on the web database (MariaDB, tables for the suffix caja5, made by stubs/mariadb).</summary>
    Private Shared Function EnWeb(Sentencia As String) As DataTable
        Dim Tabla As New DataTable
        ' The adapter opens and closes the connection itself. Fill also runs DELETE and INSERT
        ' batches, which simply leave the returned table empty.
        Using Da As New MySqlDataAdapter(Sentencia, Web)
            Da.Fill(Tabla)
        End Using
        Return Tabla
    End Function

    Private Shared Function Tipos(F As Caja) As String()
        ' Reads TipoCaja from the DataTable bound to the movements grid, in grid order, so the
        ' filter buttons can be checked by type.
        Return CType(F.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("TipoCaja").ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Abrir_MuestraLoAbiertoConSusTotales_YLosBotonesVerFiltran()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        ' The 'Fondo' row already carries Cierre '1', so it belongs to a closed
                        ' day. The four open rows come from Datos.
                        Dim F = Abrir(Archivo, "INSERT INTO Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) VALUES (0, '2024-03-01 00:00:00', '09:00:00', 'Fondo', 'Efectivo', 200, 0, '1', 'ana');",
                                      Sub()
                                          Venta(1, 1000, 0, 0)
                                          Venta(2, 0, 1500.5, 0, , "CREDITO", "VISA")
                                          Venta(3, 0, 0, 300)
                                          Ejecutar("Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) values ('0','" & Date.Now.Date & "','" & TimeString & "','Bolsas','Efectivo','0','100','NO','ana')")
                                      End Sub)
                        ' Only the open rows are listed: sale 1 cash, sale 2 card, sale 3
                        ' MercadoPago and the Bolsas expense. The closed Fondo row is absent.
                        Assert.Equal({"Efectivo", "Tarjeta", "MercadoPago", "Efectivo"}, Tipos(F))
                        Assert.Equal("$ 1.000,00", F.Efectivo.Text)
                        ' Venta wrote 1500.5 as '1500,5' under the Spanish culture, and the form
                        ' shows it as "$ 1.500,50".
                        Assert.Equal("$ 1.500,50", F.Tarjeta.Text)
                        Assert.Equal("$ 300,00", F.MercadoPago.Text)
                        Assert.Equal("$ 1.100,00", F.EfectCaja.Text)
                        ' Buttons 5, 6 and 7 each rebind the grid to one TipoCaja. With two cash
                        ' rows, Efectivo gives two entries, and Tarjeta and MercadoPago give one
                        ' each.
                        F.Button5.PerformClick()
                        Assert.Equal({"Efectivo", "Efectivo"}, Tipos(F))
                        F.Button6.PerformClick()
                        Assert.Equal({"Tarjeta"}, Tipos(F))
                        F.Button7.PerformClick()
                        Assert.Equal({"MercadoPago"}, Tipos(F))
                        ' Button8 leaves just the Bolsas row, the only open row with a non-zero
                        ' Egreso.
                        F.Button8.PerformClick()
                        Assert.Equal("Bolsas", CType(F.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().Single()("Descripcion"))
                        ' Button9 brings back all four open rows.
                        F.Button9.PerformClick()
                        Assert.Equal(4, Tipos(F).Length)
                    End Sub)
    End Sub

    <Fact>
    Public Sub IngresarYEgresar_GuardanLaFilaManualConElUsuario_YRecalculan()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo)
                        ' Button1 prepares an income entry and Button11 saves it. The cash total
                        ' updates right away to the 250,50 just entered.
                        F.Button1.PerformClick()
                        F.TxtDescrip.Text = "Cambio inicial"
                        F.TxtImporte.Text = "250,50"
                        F.Button11.PerformClick()
                        Assert.Equal("$ 250,50", F.Efectivo.Text)
                        ' Button2 prepares an expense entry. The type combo is switched to
                        ' MercadoPago before saving, so the second row stores 80 as an MercadoPago
                        ' Egreso.
                        F.Button2.PerformClick()
                        F.TipoCaja.Text = "MercadoPago"
                        F.TxtDescrip.Text = "Devolución"
                        F.TxtImporte.Text = "80"
                        F.Button11.PerformClick()
                        Assert.Equal({"Se Guardó Correctamente", "Se Guardó Correctamente"}, Vistos)
                        ' After a successful save, the entry panel GroupBox5 is hidden again.
                        Assert.False(F.GroupBox5.Visible)
                        ' Rows are read back in insert order by Id. Invariant conversion turns
                        ' 250.5 into "250.5" whatever the thread culture, and date(Fecha) is
                        ' compared as yyyy-MM-dd.
                        Dim Filas = Base.Consultar(Archivo, "SELECT IdVenta, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario, date(Fecha) FROM Caja ORDER BY Id")
                        Dim Hoy = Date.Today.ToString("yyyy-MM-dd")
                        Assert.Equal({"0|Cambio inicial|Efectivo|250.5|0|NO|ana|" & Hoy, "0|Devolución|MercadoPago|0|80|NO|ana|" & Hoy},
                                     Filas.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ImportesNoNumericos_SonRechazadosEnIngresoYRetiro()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo)
                        F.Button1.PerformClick()
                        F.TxtDescrip.Text = "Cambio"
                        ' Text that is not a number is rejected as it is typed: the box is emptied
                        ' and the numeric error message is shown.
                        F.TxtImporte.Text = "doce"
                        Assert.Equal("", F.TxtImporte.Text)
                        ' Saving with the amount still empty gives the blank-field message and
                        ' writes nothing.
                        F.Button11.PerformClick()
                        ' Entradas answers the input prompt that Button17 shows for the withdrawal
                        ' amount. The non-numeric "mil" is refused.
                        Entradas.Enqueue("mil")
                        F.Button17.PerformClick()
                        Assert.Equal({"Error solo acepta valores numéricos", "No puede dejar campos en blanco o el importe debe ser mayor a 0",
                                      "Ingrese el importe en efectivo a retirar", "El importe debe ser numérico o no estar en blanco"}, Vistos)
                        ' None of the three attempts stored a row.
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT count(*) FROM Caja"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SinUsuarioOSinMovimientosAbiertos_NadaSeGuardaNiSeCierra()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo)
                        ' The close handler is called by name while no movement is open. The
                        ' closing counter stays at 0.
                        Pulsar(F, "Button3_Click")
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT CierreCaja FROM Numeradores"))
                        ' With the user label reading "ToolStripStatusLabel2", both saving an
                        ' entry and closing the day end in the restart error.
                        Principal.Usuario.Text = "ToolStripStatusLabel2"
                        F.Button1.PerformClick()
                        F.TxtDescrip.Text = "Cambio"
                        F.TxtImporte.Text = "10"
                        F.Button11.PerformClick()
                        ' The open sale gives the second closing attempt something to close, so
                        ' the refusal comes from the user label and not from an empty day.
                        Venta(1, 1000, 0, 0)
                        Pulsar(F, "Button3_Click")
                        Assert.Equal({"Esta seguro que desea realizar el cierre de caja?", "Error se cerró la pantalla principal debe reiniciar el sistema", "Error se cerró la pantalla principal debe reiniciar el sistema"}, Vistos)
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT CierreCaja FROM Numeradores"))
                        ' The sale's Caja row keeps Cierre 'NO', and no CierreCaja row is written.
                        Assert.Equal({"NO"}, Base.Consultar(Archivo, "SELECT Cierre FROM Caja").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()))
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT count(*) FROM CierreCaja"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub RetiroCierreDeCaja_GuardaElEgresoEnEfectivo()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo, , Sub() Venta(1, 1000, 0, 0))
                        ' The amount typed in the withdrawal prompt. 1000 cash from the sale minus
                        ' 400 leaves "$ 600,00" in the cash-in-box total.
                        Entradas.Enqueue("400")
                        F.Button17.PerformClick()
                        Assert.Equal("Se Guardó Correctamente", Vistos.Last())
                        Assert.Equal("$ 600,00", F.EfectCaja.Text)
                        ' The withdrawal is the only row with IdVenta 0. It is stored as a cash
                        ' Egreso under the current user, still open.
                        Dim Fila = Base.Consultar(Archivo, "SELECT IdVenta, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario FROM Caja WHERE IdVenta = 0").Rows(0)
                        Assert.Equal({"0", "Retiro Cierre Caja", "Efectivo", "0", "400", "NO", "ana"}, Fila.ItemArray.Select(Function(v) v.ToString()))
                    End Sub)
    End Sub

    <Fact>
    Public Sub CierreDeCaja_NumeraCierraGuardaElCierre_MuestraElResumen_YOfreceElExcel()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim Excel = Temporal(".xlsx")
                        ' The counter starts at 41, so this closing must be number 42.
                        Dim F = Abrir(Archivo, Productos & "UPDATE Numeradores SET CierreCaja = 41;", AddressOf Dia)
                        ' One answer for each question in the order asserted below: Yes to
                        ' confirm, OK to the notice, No to printing, Yes to exporting.
                        For Each R In {DialogResult.Yes, DialogResult.OK, DialogResult.No, DialogResult.Yes}
                            Respuestas.Enqueue(R)
                        Next
                        ' The path handed to the "Save As" prompt, where the workbook is then
                        ' checked.
                        Entradas.Enqueue(Excel)
                        F.Button3.PerformClick()
                        Assert.Equal({"Esta seguro que desea realizar el cierre de caja?", "Se realizó el cierre de caja", "Desea imprimir el reporte del día?",
                                      "Desea exportar información a un archivo de Excel?", "Save As", "Se exportó correctamente"}, Vistos)
                        ' The counter goes up by one, and every Caja row is stamped with the new
                        ' number in place of 'NO'.
                        Assert.Equal(42L, Base.Valor(Archivo, "SELECT CierreCaja FROM Numeradores"))
                        Assert.Equal({"42"}, Base.Consultar(Archivo, "SELECT DISTINCT Cierre FROM Caja").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()))
                        Dim Cierre = Base.Consultar(Archivo, "SELECT Cierre, date(Fecha), Efectivo, Tarjeta, MercadoPago, Usuario FROM CierreCaja").Rows.Cast(Of DataRow)().Single()
                        ' The CierreCaja row holds cash income (1000, before expenses), card 2750,
                        ' MercadoPago 300 and the user.
                        Assert.Equal({"42", Date.Today.ToString("yyyy-MM-dd"), "1000", "2750", "300", "ana"}, Cierre.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))
                        Assert.Equal(ResumenDelDia, Resumen(F))
                        ' The summary panel GroupBox8 stays visible after closing, showing the
                        ' same lines as the day info.
                        Assert.True(F.GroupBox8.Visible)
                        Using Libro As New XLWorkbook(Excel)
                            Dim Hoja = Libro.Worksheet("Cierre de Caja")
                            Assert.Equal("Tipo", Hoja.Cell("A1").GetString())
                            Assert.Equal("Efectivo Total", Hoja.Cell("A5").GetString())
                            ' In this sheet the amount column holds the formatted text "700,00",
                            ' not a number. The "Info del día" export stores numbers instead.
                            Assert.Equal("700,00", Hoja.Cell("B5").GetString())
                            Assert.Equal("$ 700,00", Hoja.Cell("D2").GetString())
                            Assert.Equal(2, Hoja.Cell("D5").GetValue(Of Integer)())
                            Assert.Equal(2, Hoja.Cell("D8").GetValue(Of Integer)())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub CierreDeCaja_ConEnvioInfo_EscribeCierreCajaXlsxYLoEnviaPorCorreo()
        ' A fresh folder, stored in the CorreoCarpeta setting, where the test then looks for the
        ' single .eml file the send produces.
        Dim Carpeta = Temporal("")
        Directory.CreateDirectory(Carpeta)
        ' Mono (MONO_IOMAP=all) writes the program's C:\descargas\CierreCaja.xlsx as C:/descargas/CierreCaja.xlsx in the working folder.
        Const Descargado = "C:/descargas/CierreCaja.xlsx"
        ' Deleted first, so that the workbook read below can only be the one written by this
        ' closing.
        File.Delete(Descargado)
        Global.DrateZo.My.MySettings.Default("CorreoCarpeta") = Carpeta
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        ' EnvioInfo 'SI' turns on the automatic mail. The addresses become the
                        ' From and To headers, and Licencia is appended to the body. Impresora is
                        ' emptied.
                        Dim F = Abrir(Archivo, Productos & "UPDATE Parametros SET Impresora = '', EnvioInfo = 'SI', Licencia = 'Tienda Uno', mailn = 'caja@tienda.com.ar', mailc = 'clave', mailm = 'duenio@tienda.com.ar';", AddressOf Dia)
                        ' No answers are queued for this closing.
                        F.Button3.PerformClick()
                        Assert.Equal("Envío de información correcto", Vistos.Last())
                        Using Libro As New XLWorkbook(File.OpenRead(Descargado))
                            Assert.Equal("Transferencias", Libro.Worksheet("Cierre de Caja").Cell("A18").GetString())
                        End Using
                        ' Exactly one message must have been written to the folder.
                        Dim Correo = File.ReadAllText(Directory.GetFiles(Carpeta, "*.eml").Single())
                        Assert.Contains("From: caja@tienda.com.ar", Correo)
                        Assert.Contains("To: duenio@tienda.com.ar", Correo)
                        Assert.Contains("Subject: Envio Automatico DrateZo", Correo)
                        ' The plain-text part is base64 encoded. The regex takes the first
                        ' non-blank run after its headers, and that run is decoded and compared.
                        Dim Cuerpo = Text.RegularExpressions.Regex.Match(Correo, "text/plain;.*\r\n.*base64\r\n\r\n(\S+)").Groups(1).Value
                        ' The expected body contains today's short date under the Spanish culture,
                        ' followed by the license name.
                        Assert.Equal("Cierre Caja del Día " & Date.Now.ToShortDateString() & " Tienda Uno", Text.Encoding.UTF8.GetString(Convert.FromBase64String(Cuerpo)))
                        Assert.Contains("attachment; filename=CierreCaja.xlsx", Correo)
                    End Sub)
        ' Clears the folder setting so later tests do not write mail here.
        Global.DrateZo.My.MySettings.Default("CorreoCarpeta") = ""
    End Sub

    <Fact>
    Public Sub CierreDeCaja_ConLicenciaDeLaListaYWeb_RenuevaElStockWeb()
        ' Points the program's web connection at the local MariaDB.
        Global.DrateZo.My.MySettings.Default("ConexionMySql") = Web
        ' 'VIEJO' marks the old content: if it survives, the web stock was not renewed.
        EnWeb("DELETE FROM Stockcaja5; INSERT INTO Stockcaja5 (IdProducto) VALUES ('VIEJO')")
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        ' A license from the list plus Web 'caja5' makes the closing rebuild
                        ' Stockcaja5.
                        Dim F = Abrir(Archivo, Productos & "UPDATE Parametros SET Impresora = '', Licencia = 'RalvaTix Urquiza', Web = 'caja5';", AddressOf Dia)
                        ' Yes to confirm, OK to the notice, No to printing.
                        Respuestas.Enqueue(DialogResult.Yes) : Respuestas.Enqueue(DialogResult.OK) : Respuestas.Enqueue(DialogResult.No)
                        F.Button3.PerformClick()
                        Dim Fila = EnWeb("SELECT * FROM Stockcaja5").Rows.Cast(Of DataRow)().Single()
                        ' Only P1 remains. 'VIEJO' is gone, and S1 (ControlaStock 'NO') and P0
                        ' (zero price) were not copied. The doubled quote in the SQL literal reads
                        ' back as Shampoo 'Suave'. The last column is today's date.
                        Assert.Equal({"P1", "779001", "Shampoo 'Suave'", "1234.50", "1000.00", "800.00", "7", CStr(Date.Now.Date)},
                                     Fila.ItemArray.Select(Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))
                    End Sub)
    End Sub

    <Fact>
    Public Sub StockWeb_VaEnTandasDe50_YSoloConLicenciaDeLaListaYWebDistintoDeNO()
        Global.DrateZo.My.MySettings.Default("ConexionMySql") = Web
        EnWeb("DELETE FROM Stockcaja5; INSERT INTO Stockcaja5 (IdProducto) VALUES ('VIEJO')")
        ' 51 products A1..A51, each with stock equal to its number. This is one more than a batch
        ' of 50, so a second batch of one is needed.
        Dim Cincuenta = String.Join(",", Enumerable.Range(1, 51).Select(Function(i) "('A" & i & "', '', 'Art " & i & "', " & i & ", 0, 0, " & i & ", 'SI')"))
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo, "INSERT INTO Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, ControlaStock) VALUES " & Cincuenta & ";" &
                                      "UPDATE Parametros SET Impresora = '', Licencia = 'RalvaTix Flores', Web = 'NO';")
                        ' Three closings in turn. A listed license with Web 'NO', and an unlisted
                        ' license with 'caja5', must both leave 'VIEJO' alone. Only 'Mixto
                        ' Pinamar' with 'caja5' replaces it.
                        For Each Licencia In {"RalvaTix Flores|NO", "Otra Tienda|caja5", "Mixto Pinamar|caja5"}
                            Ejecutar("UPDATE Parametros SET Licencia = '" & Licencia.Split("|")(0) & "', Web = '" & Licencia.Split("|")(1) & "'")
                            ' Each round adds an open sale so that the closing has movements to
                            ' close.
                            Venta(1, 10, 0, 0)
                            Respuestas.Enqueue(DialogResult.Yes) : Respuestas.Enqueue(DialogResult.OK) : Respuestas.Enqueue(DialogResult.No)
                            F.Button3.PerformClick()
                            If Licencia <> "Mixto Pinamar|caja5" Then Assert.Equal("VIEJO", EnWeb("SELECT IdProducto FROM Stockcaja5").Rows.Cast(Of DataRow)().Single()(0))
                        Next
                        ' All 51 rows arrive, so their stock sums to 1 + … + 51 = 1326. A count of
                        ' 51 also shows that 'VIEJO' was removed.
                        Assert.Equal(Enumerable.Range(1, 51).Sum(), Convert.ToInt32(EnWeb("SELECT sum(CantStock) FROM Stockcaja5 WHERE IdProducto LIKE 'A%'").Rows(0)(0)))
                        Assert.Equal(51L, EnWeb("SELECT count(*) FROM Stockcaja5").Rows(0)(0))
                    End Sub)
    End Sub

    <Fact>
    Public Sub InfoDelDia_MuestraElResumenSinCerrar_YExportarVistaLoEscribe()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim Excel = Temporal(".xlsx")
                        Dim F = Abrir(Archivo, Productos, AddressOf Dia)
                        ' Button16 builds the same summary as the closing, but nothing is closed:
                        ' Cierre stays 'NO' and the counter stays 0.
                        F.Button16.PerformClick()
                        Assert.Equal(ResumenDelDia, Resumen(F))
                        Assert.Equal({"NO"}, Base.Consultar(Archivo, "SELECT DISTINCT Cierre FROM Caja").Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()))
                        Assert.Equal(0L, Base.Valor(Archivo, "SELECT CierreCaja FROM Numeradores"))
                        Entradas.Enqueue(Excel)
                        ' Button18 exports the summary grid to the path answered in the prompt.
                        F.Button18.PerformClick()
                        Assert.Equal("Archivo exportado correctamente en: " & Excel, Vistos.Last())
                        Using Libro As New XLWorkbook(Excel)
                            Dim Hoja = Libro.Worksheet("CajaDiaria")
                            Assert.Equal("Ingreso Efectivo", Hoja.Cell("A2").GetString())
                            ' In this sheet amounts are numbers, so B2 reads back as 1000.0.
                            Assert.Equal(1000.0, Hoja.Cell("B2").GetDouble())
                            Assert.Equal("--------------", Hoja.Cell("B14").GetString())
                            ' A header row plus the 17 summary lines gives 18 used rows. Row 14 is
                            ' "Tarj. de Crédito", whose value is the dash separator.
                            Assert.Equal(18, Hoja.LastRowUsed().RowNumber())
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VerVenta_DobleClicMuestraLineasYPago_YAnteriorYProximoRecorren()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo, Productos, AddressOf Dia)
                        ' Row index 1 of the movements grid is sale 2's card row. The second
                        ' argument of the event is the row index.
                        Pulsar(F, "DataGridView1_CellDoubleClick", New DataGridViewCellEventArgs(1, 1))
                        Assert.True(F.GroupBox6.Visible)
                        Assert.Equal("2", F.IdVenta.Text)
                        Assert.Equal("S1", F.DataGridView3(2, 0).Value)
                        ' Coupon "777" comes from Venta, because the card amount is positive.
                        ' "102" is 100 + Id.
                        Assert.Equal({"1.500,00", "CREDITO", "VISA", "777", "Manual", "102"}, {F.TotFinal.Text, F.TipoTarj.Text, F.EntidadTarj.Text, F.CuponTarj.Text, F.TipoFact.Text, F.NroFact.Text})
                        ' Button13 steps to the next IdVenta: sale 3, with its split card entities
                        ' and the per-card amounts kept in ComentariosMP.
                        F.Button13.PerformClick()
                        Assert.Equal({"3", "1.000,00", "CREDITO/DEBITO", "600,00/400,00"}, {F.IdVenta.Text, F.Tarjeta2.Text, F.TipoTarj.Text, F.ComentarioMP.Text})
                        ' Button12 steps back one IdVenta per click, from 3 through 2 to 1.
                        F.Button12.PerformClick()
                        F.Button12.PerformClick()
                        Assert.Equal({"1", "1.000,00", "Fiscal"}, {F.IdVenta.Text, F.Efect.Text, F.TipoFact.Text})
                        Assert.Equal(1, F.DataGridView3.Rows.Count)
                    End Sub)
    End Sub

    <Fact>
    Public Sub VerVenta_VentaCerradaOInexistente_DejaLosCamposVacios()
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        Dim F = Abrir(Archivo, Productos, Sub()
                                                              Venta(1, 100, 0, 0)
                                                              Venta(2, 200, 0, 0)
                                                              ' Sale 1's Caja row is marked as belonging to
                                                              ' closing 5, so it no longer counts as open.
                                                              Ejecutar("UPDATE Caja SET Cierre = '5' WHERE IdVenta = 1")
                                                          End Sub)
                        ' Row 0 is now sale 2, the first open row, so its 200 cash fills the
                        ' fields.
                        Pulsar(F, "DataGridView1_CellDoubleClick", New DataGridViewCellEventArgs(1, 0))
                        Assert.Equal("200,00", F.Efect.Text)
                        F.Button12.PerformClick()
                        ' Stepping back reaches IdVenta 1, but because its movement is closed the
                        ' fields stay empty and no lines are bound.
                        Assert.Equal({"1", "", "", ""}, {F.IdVenta.Text, F.Efect.Text, F.TotFinal.Text, F.Fecha.Text})
                        Assert.Null(F.DataGridView3.DataSource)
                        F.Button13.PerformClick()
                        F.Button13.PerformClick()
                        ' Two steps forward reach IdVenta 3, which does not exist. The counter
                        ' still advances and the fields stay empty.
                        Assert.Equal({"3", "", ""}, {F.IdVenta.Text, F.Efect.Text, F.TipoFact.Text})
                    End Sub)
    End Sub
    <Fact>
    Public Sub CierreDeCaja_AfipElectronica_ImprimeElTicketDelDia()
        Dim Carpeta = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Existing PDFs are remembered so that only files created by this closing are examined.
        Dim Antes = If(Directory.Exists(Carpeta), Directory.GetFiles(Carpeta, "*.pdf"), {})
        Ui.Ejecutar(Sub()
                        Dim Archivo As String = Nothing
                        ' The IP, Velocidad, Cuit, Ralvatix, Nombre and InicioAct values must all
                        ' come back in the printed ticket header.
                        Dim F = Abrir(Archivo, Productos & "UPDATE Parametros SET IP = 'DrateZo-Ticket', Velocidad = 'Monotributo', Cuit = '20-31234567-9', Ralvatix = 'RalvaTix Urquiza', Nombre = 'Tienda Uno SRL', InicioAct = '01/03/2020';",
                                      Sub()
                                          Dia()
                                          ' AFIP vouchers for today as type|number. Type 011 has
                                          ' numbers 120, 118 and 125, so the ticket range is 118
                                          ' to 125. Type 001 has only 7.
                                          For Each Comp In {"011|120", "011|118", "001|7", "011|125"}
                                              Ejecutar("Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc) " &
                                                       "values ('1','" & CStr(Date.Now.Date) & "','" & Comp.Split("|")(0) & "','100','0','100','71234567890123','20991231','1','" & Comp.Split("|")(1) & "','-','99','0')")
                                          Next
                                      End Sub)
                        ' Yes to confirm, OK to the notice, Yes to printing, No to exporting.
                        For Each R In {DialogResult.Yes, DialogResult.OK, DialogResult.Yes, DialogResult.No}
                            Respuestas.Enqueue(R)
                        Next
                        F.Button3.PerformClick()
                    End Sub)
        ' CUPS-PDF writes the job into ~/PDF a moment later (stubs/impresora).
        Dim Texto As String = Nothing
        ' Polls for up to 60 until a new PDF's text contains the CUIT, converting each new file
        ' with pdftotext -layout to standard output.
        Esperar(Function()
                    For Each Pdf In If(Directory.Exists(Carpeta), Directory.GetFiles(Carpeta, "*.pdf"), {}).Except(Antes)
                        Dim Proceso = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False})
                        Dim Salida = Proceso.StandardOutput.ReadToEnd()
                        If Salida.Contains("20-31234567-9") Then Texto = Salida
                    Next
                    Return Texto IsNot Nothing
                End Function, 60)
        ' Each line is trimmed and its runs of whitespace collapsed to one space, so the column
        ' layout of the ticket does not matter.
        Dim Lineas = Texto.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) Text.RegularExpressions.Regex.Replace(l.Trim(), "\s+", " ")).ToList()
        ' Header lines, totals from Dia (cash 700, VISA 2100, transfers 250) and the first-to-last
        ' voucher range for each type.
        For Each Linea In {"RalvaTix Urquiza", "Tienda Uno SRL", "CUIT Nro: 20-31234567-9", "Inicio de Actividades: 01/03/2020", "IVA MONOTRIBUTO",
                           "Efectivo Total 700,00", "VISA 2.100,00", "Transferencias 250,00", "Comp. 001: desde 7 hasta 7", "Comp. 011: desde 118 hasta 125"}
            Assert.Contains(Linea, Lineas)
        Next
    End Sub
End Class
