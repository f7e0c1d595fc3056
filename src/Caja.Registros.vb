Imports System.Data.OleDb
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ClosedXML.Excel

Partial Public Class Caja
    Inherits Form

    ''' <summary>
    ''' Moves the sale view to the next sale id. The sale's payment details are shown only when the
    ''' Caja row for that id still has Cierre equal to "NO"; in every other case the detail boxes
    ''' are emptied. Button12_Click repeats the same steps one id back, so a change here must be
    ''' made in both.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' The text is converted to a number for the addition and back to text, so "41" becomes
        ' "42". Text that is not a number throws, and nothing below runs.
        IdVenta.Text = CType(IdVenta.Text + 1, String)

        Dim dse7 As New DataSet()
        ' The id has no wildcard, so LIKE matches the id text exactly. The result only decides
        ' whether the sale's register entry is still open.
        Dim da7a = New OleDbDataAdapter("Select * from Caja where IdVenta like '" & IdVenta.Text & "'", Conn)
        dse7.Tables.Add("Tabla")
        da7a.Fill(dse7.Tables("Tabla"))
        Conn.Close()

        If dse7.Tables("Tabla").Rows.Count > 0 Then
            ' Only the first matching Caja row is checked, and only the exact text "NO" counts as
            ' open. A sale whose register entry holds any other value is not shown.
            If dse7.Tables("Tabla").Rows(0)("Cierre").ToString = "NO" Then

                Call Llenar2("Select * from ventas where IdVenta like '" & IdVenta.Text & "'")

                Dim dse8 As New DataSet()
                ' The payment details come from PagoVentas by the same id, and only its first row
                ' is used.
                Dim da8a = New OleDbDataAdapter("Select * from PagoVentas where IdVenta like '" & IdVenta.Text & "'", Conn)
                dse8.Tables.Add("Tabla")
                da8a.Fill(dse8.Tables("Tabla"))
                If dse8.Tables("Tabla").Rows.Count > 0 Then
                    Fecha.Text = Format(dse8.Tables("Tabla").Rows(0)("Fecha").ToString, "Short Date")
                    Hora.Text = dse8.Tables("Tabla").Rows(0)("Hora").ToString
                    ' FormatNumber turns the stored text into a number with two decimals in the
                    ' regional format. For example, 1500 becomes 1,500.00 where a comma groups
                    ' thousands. An empty or non-numeric value throws.
                    TotVta.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("TotalVta").ToString, 2)
                    ' The discount and surcharge totals are shown as stored, without the
                    ' two-decimal formatting of the amounts around them.
                    Desc.Text = dse8.Tables("Tabla").Rows(0)("TotalDescuento").ToString
                    Recarg.Text = dse8.Tables("Tabla").Rows(0)("TotalRecargo").ToString
                    ImpDesc.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("ImporteDescuento").ToString, 2)
                    ImpRec.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("ImporteRecargo").ToString, 2)
                    TotFinal.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("TotalFinal").ToString, 2)
                    Efect.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoEfectivo").ToString, 2)
                    Tarjeta2.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoTarjeta").ToString, 2)
                    MP.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoMercadoPago").ToString, 2)
                    TipoTarj.Text = dse8.Tables("Tabla").Rows(0)("TipoTarjeta").ToString
                    TipoFact.Text = dse8.Tables("Tabla").Rows(0)("TipoFact").ToString
                    NroFact.Text = dse8.Tables("Tabla").Rows(0)("NumeroFact").ToString
                    EntidadTarj.Text = dse8.Tables("Tabla").Rows(0)("EntidadTarjeta").ToString
                    CuponTarj.Text = dse8.Tables("Tabla").Rows(0)("CuponTarjeta").ToString
                    CuotasTarj.Text = dse8.Tables("Tabla").Rows(0)("CuotasTarjeta").ToString
                    ComentarioMP.Text = dse8.Tables("Tabla").Rows(0)("ComentariosMP").ToString
                Else
                    ' A sale with an open register entry but no PagoVentas row gets empty boxes.
                    ' DataGridView3 is left as it is, unlike in the two branches below.
                    Fecha.Text = ""
                    Hora.Text = ""
                    TotVta.Text = ""
                    Desc.Text = ""
                    Recarg.Text = ""
                    ImpDesc.Text = ""
                    ImpRec.Text = ""
                    TotFinal.Text = ""
                    Efect.Text = ""
                    Tarjeta2.Text = ""
                    MP.Text = ""
                    TipoTarj.Text = ""
                    TipoFact.Text = ""
                    NroFact.Text = ""
                    EntidadTarj.Text = ""
                    CuponTarj.Text = ""
                    CuotasTarj.Text = ""
                    ComentarioMP.Text = ""
                End If
            Else
                ' The register entry exists but Cierre is not "NO". The boxes are emptied and the
                ' sale grid is unbound, so nothing from the previous view remains.
                Fecha.Text = ""
                Hora.Text = ""
                TotVta.Text = ""
                Desc.Text = ""
                Recarg.Text = ""
                ImpDesc.Text = ""
                ImpRec.Text = ""
                TotFinal.Text = ""
                Efect.Text = ""
                Tarjeta2.Text = ""
                MP.Text = ""
                TipoTarj.Text = ""
                TipoFact.Text = ""
                NroFact.Text = ""
                EntidadTarj.Text = ""
                CuponTarj.Text = ""
                CuotasTarj.Text = ""
                ComentarioMP.Text = ""
                DataGridView3.DataSource = Nothing
            End If
        Else
            ' No Caja row has this id, for example after stepping past the last sale, so the view
            ' is cleared the same way.
            Fecha.Text = ""
            Hora.Text = ""
            TotVta.Text = ""
            Desc.Text = ""
            Recarg.Text = ""
            ImpDesc.Text = ""
            ImpRec.Text = ""
            TotFinal.Text = ""
            Efect.Text = ""
            Tarjeta2.Text = ""
            MP.Text = ""
            TipoTarj.Text = ""
            TipoFact.Text = ""
            NroFact.Text = ""
            EntidadTarj.Text = ""
            CuponTarj.Text = ""
            CuotasTarj.Text = ""
            ComentarioMP.Text = ""
            DataGridView3.DataSource = Nothing
        End If
    End Sub
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' There is no lower bound: from "1" the id becomes "0" and then negative. Withdrawals
        ' written by Button17_Click carry IdVenta "0" and Cierre "NO", so id 0 passes the open
        ' check and then looks up sales and payments for id 0.
        IdVenta.Text = CType(IdVenta.Text - 1, String)

        Dim dse9 As New DataSet()
        Dim da9a = New OleDbDataAdapter("Select * from Caja where IdVenta like '" & IdVenta.Text & "'", Conn)
        dse9.Tables.Add("Tabla")
        da9a.Fill(dse9.Tables("Tabla"))
        Conn.Close()

        If dse9.Tables("Tabla").Rows.Count > 0 Then
            If dse9.Tables("Tabla").Rows(0)("Cierre").ToString = "NO" Then

                Call Llenar2("Select * from ventas where IdVenta like '" & IdVenta.Text & "'")

                Dim dse8 As New DataSet()
                Dim da8a = New OleDbDataAdapter("Select * from PagoVentas where IdVenta like '" & IdVenta.Text & "'", Conn)
                dse8.Tables.Add("Tabla")
                da8a.Fill(dse8.Tables("Tabla"))
                If dse8.Tables("Tabla").Rows.Count > 0 Then
                    Fecha.Text = Format(dse8.Tables("Tabla").Rows(0)("Fecha").ToString, "Short Date")
                    Hora.Text = dse8.Tables("Tabla").Rows(0)("Hora").ToString
                    TotVta.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("TotalVta").ToString, 2)
                    Desc.Text = dse8.Tables("Tabla").Rows(0)("TotalDescuento").ToString
                    Recarg.Text = dse8.Tables("Tabla").Rows(0)("TotalRecargo").ToString
                    ImpDesc.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("ImporteDescuento").ToString, 2)
                    ImpRec.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("ImporteRecargo").ToString, 2)
                    TotFinal.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("TotalFinal").ToString, 2)
                    Efect.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoEfectivo").ToString, 2)
                    Tarjeta2.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoTarjeta").ToString, 2)
                    MP.Text = FormatNumber(dse8.Tables("Tabla").Rows(0)("PagoMercadoPago").ToString, 2)
                    TipoTarj.Text = dse8.Tables("Tabla").Rows(0)("TipoTarjeta").ToString
                    TipoFact.Text = dse8.Tables("Tabla").Rows(0)("TipoFact").ToString
                    NroFact.Text = dse8.Tables("Tabla").Rows(0)("NumeroFact").ToString
                    EntidadTarj.Text = dse8.Tables("Tabla").Rows(0)("EntidadTarjeta").ToString
                    CuponTarj.Text = dse8.Tables("Tabla").Rows(0)("CuponTarjeta").ToString
                    CuotasTarj.Text = dse8.Tables("Tabla").Rows(0)("CuotasTarjeta").ToString
                    ComentarioMP.Text = dse8.Tables("Tabla").Rows(0)("ComentariosMP").ToString
                Else
                    Fecha.Text = ""
                    Hora.Text = ""
                    TotVta.Text = ""
                    Desc.Text = ""
                    Recarg.Text = ""
                    ImpDesc.Text = ""
                    ImpRec.Text = ""
                    TotFinal.Text = ""
                    Efect.Text = ""
                    Tarjeta2.Text = ""
                    MP.Text = ""
                    TipoTarj.Text = ""
                    TipoFact.Text = ""
                    NroFact.Text = ""
                    EntidadTarj.Text = ""
                    CuponTarj.Text = ""
                    CuotasTarj.Text = ""
                    ComentarioMP.Text = ""
                End If
            Else
                Fecha.Text = ""
                Hora.Text = ""
                TotVta.Text = ""
                Desc.Text = ""
                Recarg.Text = ""
                ImpDesc.Text = ""
                ImpRec.Text = ""
                TotFinal.Text = ""
                Efect.Text = ""
                Tarjeta2.Text = ""
                MP.Text = ""
                TipoTarj.Text = ""
                TipoFact.Text = ""
                NroFact.Text = ""
                EntidadTarj.Text = ""
                CuponTarj.Text = ""
                CuotasTarj.Text = ""
                ComentarioMP.Text = ""
                DataGridView3.DataSource = Nothing
            End If
        Else
            Fecha.Text = ""
            Hora.Text = ""
            TotVta.Text = ""
            Desc.Text = ""
            Recarg.Text = ""
            ImpDesc.Text = ""
            ImpRec.Text = ""
            TotFinal.Text = ""
            Efect.Text = ""
            Tarjeta2.Text = ""
            MP.Text = ""
            TipoTarj.Text = ""
            TipoFact.Text = ""
            NroFact.Text = ""
            EntidadTarj.Text = ""
            CuponTarj.Text = ""
            CuotasTarj.Text = ""
            ComentarioMP.Text = ""
            DataGridView3.DataSource = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Closing raises FormClosed, whose handler disposes the form.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Me.Close()
    End Sub
    Private Sub DataGridView2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
    End Sub
    Private Sub GroupBox8_Enter(sender As Object, e As EventArgs) Handles GroupBox8.Enter
    End Sub
    ''' <summary>
    ''' Info rebuilds the day's totals in DataGridView2 and brings GroupBox8 into view. The printed
    ''' ticket and the Excel export both read that grid, so Info has to run before either.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Call Info()

    End Sub
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

        ' InputBox returns an empty string when cancelled, so cancelling reaches the warning below
        ' just like a blank entry.
        Dim Importe As String = InputBox("Ingrese el importe en efectivo a retirar", "Retiro Caja")

        If IsNumeric(Importe) Then

            ' The row is written as a cash egreso with IdVenta "0" and Cierre "NO". Info counts a
            ' cash egreso as a withdrawal only when its concept is exactly "Retiro Cierre Caja",
            ' so that text must match on both sides.
            SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
            ' The amount goes in as typed, so "2500" is stored as an egreso of 2500 and adds to
            ' Retiro de Caja in the next summary. The date is today's regional short-date text and
            ' the time is the current TimeString.
            SQL = SQL & "values ('0','" & CStr(Date.Now.Date) & "','" & TimeString & "','Retiro Cierre Caja','Efectivo','0','" & Importe & "','NO','" & MDIParent1.Usuario.Text & "')"
            Call Conectarse()

            MsgBox("Se Guardó Correctamente") 'PARA MOSTRAR EN PANTALLA UN MENSAJE

            Call Calcular()

        Else
            MsgBox("El importe debe ser numérico o no estar en blanco", , "Atención")

        End If

    End Sub
    ''' <summary>
    ''' Once disposed, this instance cannot be shown again, so each opening needs a new Caja form.
    ''' </summary>
    Private Sub Caja_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Writes DataGridView2 to a new .xlsx workbook at the path the user picks. The grid's column
    ''' headers go in row 1 and each grid row gets one sheet row from row 2 on. Nothing is written
    ''' when the dialog is cancelled, and any exception is caught and shown in a message box.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Try
            ' Crear un cuadro de diálogo para seleccionar la ubicación y el nombre del archivo
            Dim saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
            saveFileDialog.Title = "Guardar archivo Excel"

            ' Mostrar el cuadro de diálogo y verificar si el usuario hizo clic en Guardar
            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' Crear un nuevo libro de trabajo y una hoja de cálculo
                Using workbook As New XLWorkbook()
                    ' The workbook has this single sheet, which holds the export.
                    Dim worksheet = workbook.Worksheets.Add("CajaDiaria")

                    ' Agregar encabezados a las columnas
                    For i = 0 To DataGridView2.Columns.Count - 1
                        ' Sheet cells are numbered from 1, so grid column i goes to sheet column i
                        ' + 1.
                        worksheet.Cell(1, i + 1).Value = DataGridView2.Columns(i).HeaderText
                    Next

                    ' Agregar datos del DataGridView al libro de trabajo (comenzando en la segunda fila)
                    Dim rowIndex As Integer = 2
                    For Each row As DataGridViewRow In DataGridView2.Rows
                        If Not row.IsNewRow Then  ' Evita la última fila vacía
                            For colIndex = 0 To DataGridView2.Columns.Count - 1
                                Dim value = row.Cells(colIndex).Value
                                Dim cell = worksheet.Cell(rowIndex, colIndex + 1)

                                If value IsNot Nothing AndAlso IsNumeric(value) Then
                                    ' The length counts characters, including separators, sign and
                                    ' decimals, not digits. So "12,345,678.00" has 13 characters
                                    ' and is kept as text.
                                    If value.ToString().Count() < 12 Then
                                        cell.Value = Convert.ToDouble(value)
                                    Else
                                        cell.Value = If(value Is Nothing, "", value.ToString()) ' Para cantidades mayores a 12 cifras
                                    End If
                                Else
                                    cell.Value = If(value Is Nothing, "", value.ToString()) ' Para cantidades no numéricas
                                End If
                            Next
                            ' The row counter advances only when a row was written, so the skipped
                            ' new row leaves no gap in the sheet.
                            rowIndex += 1
                        End If
                    Next

                    ' Congelar fila de encabezados
                    worksheet.SheetView.FreezeRows(1)

                    worksheet.RangeUsed().SetAutoFilter(False)

                    ' Guardar el libro de trabajo en el archivo especificado
                    workbook.SaveAs(saveFileDialog.FileName)
                End Using

                ' This runs only after SaveAs returned without an exception, so the message names
                ' a file that was written.
                MessageBox.Show("Archivo exportado correctamente en: " & saveFileDialog.FileName)
            End If
        Catch ex As Exception
            ' A failure while building or saving ends here, and no message of success is shown.
            MessageBox.Show("Error al exportar: " & ex.Message)
        End Try
    End Sub

End Class
