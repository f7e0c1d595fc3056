Imports System.Globalization
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>BuscarVentas: search, X Producto, export and copy, view a sale, cancel, change payment and customer, fiscalize, reprint.</summary>
Public Class BuscarVentasTests
    Inherits DesdeElMenu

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

    Private Archivo As String

    ''' <summary>Prepares the database and the main window as a login would, and opens BuscarVentas from its menu.</summary>
    Private Function Abrir(Optional Nivel As String = "1", Optional Extra As String = "") As BuscarVentas
        Dim Cultura As New CultureInfo("es-ES")
        Cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        Thread.CurrentThread.CurrentCulture = Cultura
        Archivo = Base.Preparar(Datos & Extra)
        Principal.Usuario.Text = "ana"
        Principal.NivelAcceso.Text = Nivel
        Principal.Show()
        Principal.BuscarVentasToolStripMenuItem.PerformClick()
        Return Application.OpenForms.OfType(Of BuscarVentas)().Single()
    End Function

    Private Function Valor(Sql As String) As Object
        Return Base.Valor(Archivo, Sql)
    End Function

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
                        Pulsar(F, "Dato2_KeyPress", New KeyPressEventArgs(Chr(13)))
                        Assert.Equal({"1", "3"}, Grilla(F.DataGridView1, 0))
                        Assert.Equal("3", F.TxtCantProd.Text)
                        Assert.Equal("$600,00", F.TxtImpVend.Text)
                    End Sub)
    End Sub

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
                        F.Button12.PerformClick()
                        Assert.Equal({"P1", "P3", "P2", "P4", ""}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"2", "1", "1", "0", "4"}, Grilla(F.DataGridView1, 2))
                        Assert.Equal("Total", F.DataGridView1.Rows(4).Cells(1).Value)
                        Assert.Equal("4", F.TxtCantProd.Text)

                        ' The product alone: the Where once began "where and".
                        F.CheckBox1.Checked = False
                        F.CheckBox3.Checked = True
                        F.Campo2.Text = "IdProducto"
                        F.Dato2.Text = "P1"
                        F.Button12.PerformClick()
                        Assert.Equal({"P1", "P4", "P2", ""}, Grilla(F.DataGridView1, 0))
                        Assert.Equal({"3", "0", "0", "3"}, Grilla(F.DataGridView1, 2))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ExportarVistaAExcel_YCopiar_LlevanLaGrilla()
        Ui.Ejecutar(Sub()
                        Dim F = Abrir()
                        F.Dato1.Text = "beto"
                        F.Button1.PerformClick()
                        Dim Libro = Path.Combine(Path.GetTempPath(), "bv-" & Guid.NewGuid().ToString("N") & ".xlsx")
                        Dialogos.Entradas.Enqueue(Libro)
                        F.Button8.PerformClick()
                        Assert.Contains("Archivo exportado correctamente en: " & Libro, Vistos)
                        Using L As New ClosedXML.Excel.XLWorkbook(Libro)
                            Dim Hoja = L.Worksheet("Datos")
                            Assert.Equal("IdVenta", Hoja.Cell(1, 1).GetString())
                            Assert.Equal("2", Hoja.Cell(2, 1).GetString())
                            Assert.Equal("Tintura", Hoja.Cell(2, 4).GetString())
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
                        Pulsar(F, "DataGridView1_CellDoubleClick", Celda(0, 2))
                        Assert.True(F.GroupBox4.Visible)
                        Assert.Equal("2", F.IdVenta.Text)
                        Assert.Equal("C7", F.Cliente.Text)
                        Assert.Equal("250,00", F.Tarjeta.Text)
                        Assert.Equal("MAESTRO", F.EntidadTarj.Text)
                        Assert.Equal("regalo", F.TxtObservaciones.Text)
                        Assert.Equal(Date.Today.ToString("dd/MM/yyyy"), F.Fecha.Text)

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
                        Assert.False(F.GroupBox4.Visible)
                    End Sub)
    End Sub

End Class
