Imports System.Globalization

''' <summary>The Clientes dialog, and ClienteLogAct opened from the menu for the customer chosen in it.</summary>
Public Class ClientesTests
    Inherits DesdeElMenu
    Implements IDisposable

    ''' <summary>
    ''' Two customers with one log row each; the one inserted second sorts first by name.
    ''' </summary>
    Const Clientes = "INSERT INTO Clientes (CodCliente, DescCliente) VALUES ('C1', 'Bruno Diaz'), ('C2', 'Ana Perez');" &
        "INSERT INTO ClientesLog (CodCliente, Fecha, Hora, Detalle) VALUES ('C1', '2024-01-02 00:00:00', '10:00:00', 'Otro'), ('C2', '2024-01-03 00:00:00', '11:30:00', 'Pidió presupuesto');"
    ''' <summary>
    ''' A unique temp path for the export; File.Delete in Dispose does not throw if the export was
    ''' never written.
    ''' </summary>
    Private ReadOnly Excel As String = Path.Combine(Path.GetTempPath(), "dratezo-" & Guid.NewGuid().ToString("N") & ".xlsx")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Excel)
    End Sub

    ''' <summary>
    ''' The answer for the modal Clientes dialog is queued before the menu click, because the click
    ''' blocks until the dialog closes; it double-clicks column 1 of row Fila.
    ''' </summary>
    Private Sub Elegir(Fila As Integer)
        Responder(Of Global.DrateZo.Clientes)(Sub(C) Pulsar(C, "DataGridView1_CellDoubleClick", Celda(1, Fila)))
        Principal.ClienteLogActToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub ClienteLog_MuestraElClienteElegidoSuLogIngresaYExporta()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Ingresar("1", Clientes)
                        Dim Lista As String() = Nothing
                        Responder(Of Global.DrateZo.Clientes)(Sub(C)
                                                                  ' Column 1 is captured while the dialog is open; the
                                                                  ' expected order shows the grid sorted by name
                                                                  ' rather than by insert order.
                                                                  Lista = Grilla(C.DataGridView1, 1)
                                                                  ' After that sorting, row 0 is customer C2.
                                                                  Pulsar(C, "DataGridView1_CellDoubleClick", Celda(1, 0))
                                                              End Sub)
                        Principal.ClienteLogActToolStripMenuItem.PerformClick()
                        Assert.Equal({"Ana Perez", "Bruno Diaz"}, Lista)
                        Assert.Equal("C2", Cli)
                        Dim F = Abierto(Of ClienteLogAct)()
                        Assert.Same(Principal, F.MdiParent)
                        Assert.Equal("C2", F.CodCliente.Text)
                        Assert.Equal("Ana Perez", F.Descripcion.Text)
                        ' Column 4 of the log grid shows only the chosen customer's single entry.
                        Assert.Equal({"Pidió presupuesto"}, Grilla(F.DataGridView1, 4))

                        ' The first click with an empty detail adds no row; the count of 3 below
                        ' (two seeded rows plus one) proves it.
                        F.btnIngresar.PerformClick()
                        F.txtDetalle.Text = "Llamó"
                        F.btnIngresar.PerformClick()
                        ' A successful save clears the detail box for the next entry.
                        Assert.Equal("", F.txtDetalle.Text)
                        Assert.Equal({"Pidió presupuesto", "Llamó"}, Grilla(F.DataGridView1, 4))
                        Dim Nuevo = Base.Consultar(Archivo, "SELECT CodCliente, Fecha, Hora, Detalle FROM ClientesLog WHERE Detalle = 'Llamó'")
                        ' Fecha is stored as today's date at midnight and Hora as hh:mm:ss text.
                        Assert.Equal({"C2", Date.Today}, Nuevo.Rows.Cast(Of DataRow)().Single().ItemArray.Take(2))
                        Assert.Matches("^\d\d:\d\d:\d\d$", CStr(Nuevo.Rows(0)("Hora")))
                        Assert.Equal(3L, Base.Valor(Archivo, "SELECT COUNT(*) FROM ClientesLog"))

                        ' Queued as the answer to the export's file-name prompt.
                        Entradas.Enqueue(Excel)
                        F.Button8.PerformClick()
                        Assert.Equal("Archivo exportado correctamente en: " & Excel, Vistos.Last())
                        Dim Filas = Hoja(Excel)
                        Assert.Equal(3, Filas.Length)
                        Assert.Equal("Id|CodCliente|Fecha|Hora|Detalle", Filas(0))
                        ' The date goes through the current culture's default Date.ToString, so
                        ' this row depends on the same culture the export used.
                        Assert.Equal("2|C2|" & New Date(2024, 1, 3).ToString() & "|11:30:00|Pidió presupuesto", Filas(1))
                        Assert.EndsWith("|Llamó", Filas(2))

                        ' The picker opened again and cancelled leaves the open log on its customer.
                        Responder(Of Global.DrateZo.Clientes)(Sub(C) C.Cancel.PerformClick())
                        Principal.ClienteLogActToolStripMenuItem.PerformClick()
                        F.txtDetalle.Text = "Volvió"
                        F.btnIngresar.PerformClick()
                        Assert.Equal({"Pidió presupuesto", "Llamó", "Volvió"}, Grilla(F.DataGridView1, 4))
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClientesCerradoSinElegir_NoCambiaCliNiAbreElLog_YOtraEleccionCambiaElLogAbierto()
        Ui.Ejecutar(Sub()
                        Ingresar("1", Clientes)
                        ' Set beforehand so the test can see that cancelling leaves Cli unchanged.
                        Cli = "C1"
                        Responder(Of Global.DrateZo.Clientes)(Sub(C) C.Cancel.PerformClick())
                        Principal.ClienteLogActToolStripMenuItem.PerformClick()
                        Assert.Equal("C1", Cli)
                        ' A cancelled pick opens no log window.
                        Assert.Null(Abierto(Of ClienteLogAct)())

                        Elegir(1)
                        Assert.Equal("C1", Abierto(Of ClienteLogAct)().CodCliente.Text)
                        ' Closing the dialog without a pick, like cancelling, leaves Cli on C1.
                        Responder(Of Global.DrateZo.Clientes)(Sub(C) C.Close())
                        Principal.ClienteLogActToolStripMenuItem.PerformClick()
                        Assert.Equal("C1", Cli)
                        Elegir(0)
                        ' A new choice updates the log window that is already open, and no second
                        ' one appears.
                        Assert.Equal({"C2"}, Application.OpenForms.OfType(Of ClienteLogAct)().Select(Function(f) f.CodCliente.Text))
                        Assert.Equal({"Pidió presupuesto"}, Grilla(Abierto(Of ClienteLogAct)().DataGridView1, 4))
                    End Sub)
    End Sub
End Class
