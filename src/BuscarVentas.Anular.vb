' Voids a sale shown on the BuscarVentas form, after an access check and two confirmations. It
' removes the sale from the online MySQL tables, issues a credit note through whichever fiscal
' path ImpresoraAuto and TipoFact select, and puts controlled stock back. It then copies each
' detail row into VentasEliminadas and deletes the sale, payment, cash and current-account rows.
' Every local database write goes through EjecutarSQL, which runs positional OleDb statements on
' the shared Conn. The credit-note failures the handler checks for end it before any local row is
' touched, and totals, adjustments and payments are rebuilt from DataGridView2 and the form's text
' boxes.
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.Text
Imports System.IO.Ports
Imports FiscalNET
Imports FiscalPrinterLib
Imports hfl.argentina

Partial Public Class BuscarVentas

    ''' <summary>
    ''' Nothing is changed unless both dialogs are answered Yes; No or Cancel on either one ends the
    ''' handler with no effect. The online delete, credit note, restock and VentasEliminadas steps
    ''' run only when DataGridView2 has rows. The Ventas, PagoVentas, Caja and ClientesCC cleanup at
    ''' the end runs for any confirmed sale, including one with an empty grid.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim Pregunta As String
        ' Entrada holds the recomputed stock of one product at a time inside the restock loop.
        Dim Entrada As Integer
        ' Total starts at zero and adds quantity (column 4) times price (column 8) for each grid
        ' row. The discount and surcharge steps of whichever printer branch runs then move it. The
        ' AFIP branches do not use it.
        Dim Total As Double
        'Habilita impresoras
        Dim ImpresoraAuto As String = Impresora

        ' A sale whose date is not today can be voided only by a user whose access level text is
        ' "1". Any other user leaves the handler here without a message.
        If Fecha.Text <> Date.Today And MDIParent1.NivelAcceso.Text <> "1" Then
            Exit Sub
        End If

        ' The first dialog states what will be erased. The second, nested inside it, must also be
        ' answered Yes before anything runs.
        Pregunta = MsgBox("Realmente desea anular esta venta, se borraran todos los datos y registro de caja, etc.", MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, "Atención")
        If Pregunta = vbYes Then
            Pregunta = MsgBox("Esta operación no se puede deshacer continuar de todos modos?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton1, "Confirmación")
            If Pregunta = vbYes Then
                ' The grid holds the sale's detail rows. Its columns are read by position
                ' throughout: 0 to 11 are copied to VentasEliminadas, 2 is the product id, 3 the
                ' description, 4 the quantity and 8 the price.
                If DataGridView2.Rows.Count > 0 Then
                    ' Web is appended to the online table names, so the same statements address
                    ' ventas plus that suffix and pagoventas plus that suffix. The value "NO"
                    ' turns the online step off entirely.
                    If Web <> "NO" Then
                        Try
                            ' Each delete opens its own MySqlConnection, which the Using block
                            ' closes even when the statement throws. If the first delete succeeds
                            ' and the second fails, the first one stays in effect.
                            Using conn2 As New MySqlConnection(ConexionCadena)
                                Dim CMD2 As New MySqlCommand("Delete from ventas" & Web & " where idventa = @idventa", conn2)
                                ' IdVenta.Text is sent as a named MySQL parameter, so the id is
                                ' never spliced into the SQL text; only the Web suffix is
                                ' concatenated.
                                CMD2.Parameters.AddWithValue("@idventa", IdVenta.Text)
                                CMD2.Connection.Open()
                                CMD2.ExecuteNonQuery()
                            End Using

                            Using conn3 As New MySqlConnection(ConexionCadena)
                                Dim CMD3 As New MySqlCommand("Delete from pagoventas" & Web & " where idventa = @idventa", conn3)
                                CMD3.Parameters.AddWithValue("@idventa", IdVenta.Text)
                                CMD3.Connection.Open()
                                CMD3.ExecuteNonQuery()
                            End Using

                        Catch ex As Exception
                            ' A connection or query failure on the online server does not stop the
                            ' void by itself. The user decides whether the local steps should
                            ' still run.
                            MsgBox("Error en servidor online no se puede eliminar en este momento")
                            Dim Pregunta2 As String = MsgBox("Desea continuar de todos modos?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Confirmación")
                            ' Any answer other than Yes ends the handler before a credit note is
                            ' issued or a local row is touched.
                            If Pregunta2 <> vbYes Then Exit Sub
                        End Try
                    End If

                    '___________________BORRAR VENTAG_DS___________
                    If ImpresoraAuto = "AFIP ELECTRONICA" And TipoFact.Text = "Fiscal" Then

                        ' Looks up the electronic voucher stored for this sale in the local
                        ' CompAfip table so that NotaCreditoAfip can refer to it.
                        Dim dsF2 As New DataSet
                        Dim da3 As New OleDb.OleDbDataAdapter("Select * from CompAfip where IdVenta = ?", Conn)
                        da3.SelectCommand.Parameters.AddWithValue("?", IdVenta.Text)
                        dsF2.Tables.Add("Tabla")
                        da3.Fill(dsF2.Tables("Tabla"))
                        ' FF(0) to FF(2) receive TipoComp, TipoDoc and NumDoc only when exactly
                        ' one voucher row exists. With zero or several rows they keep whatever
                        ' they held before this call.
                        If dsF2.Tables("Tabla").Rows.Count = 1 Then
                            FF(0) = dsF2.Tables("Tabla").Rows(0).Item("TipoComp").ToString
                            FF(1) = dsF2.Tables("Tabla").Rows(0).Item("TipoDoc").ToString
                            FF(2) = dsF2.Tables("Tabla").Rows(0).Item("NumDoc").ToString
                        End If

                        ' Set before NotaCreditoAfip is called; nothing in this method sets it back to
                        ' False.
                        NotaCredito = True

                        ' NotaCreditoAfip is called with Puerto and reports through Fcontrol. When
                        ' Fcontrol is False afterwards, the handler ends before printing, storing
                        ' the voucher or changing any local table.
                        NotaCreditoAfip(Puerto)
                        If Fcontrol = False Then Exit Sub
                        ' The credit note is printed by a PrintDocument whose page content comes
                        ' from TicketNotaCredito, sent to the printer named in IP.
                        Dim pp As New PrintDocument()
                        AddHandler pp.PrintPage, AddressOf Me.TicketNotaCredito

                        pp.PrinterSettings.PrinterName = IP

                        ' PaperSize takes hundredths of an inch, so the width is 2.4 inches; the
                        ' height is 10 inches.
                        Dim rsize As New PaperSize("Custom Paper Size", 240, 1000)
                        pp.PrinterSettings.DefaultPageSettings.PaperSize = rsize
                        pp.Print()

                        Dim Neto As String
                        Dim Iva As String
                        ' TotFinal is treated as net plus 21 percent of net. For example, a total
                        ' of 121 gives Neto 121 / 1.21 = 100.00 and Iva 121 - 100.00 = 21.00. Both
                        ' are kept as formatted strings for the insert.
                        Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                        Iva = FormatNumber((TotFinal.Text - Neto), 2)
                        'Guardo en la base de datos
                        Fdatos(4) = Fdatos(4).Replace("*", "")
                        ' Asterisks are stripped from Fdatos(4) itself, so later readers of that
                        ' array see the cleaned text. The 255-character cut applies only to the
                        ' local F4; a 300-character value, for example, is stored as its first 255
                        ' characters.
                        Dim F4 As String = Fdatos(4)
                        If F4.Length > 255 Then F4 = F4.Substring(0, 255)

                        SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc) "
                        SQL = SQL & "values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                        ' Values bind to the thirteen ? markers strictly by position: Fdatos(5)
                        ' fills TipoComp, Fdatos(1) and (2) fill CAE and VencCAE, Puerto fills
                        ' PuntoVta, Fdatos(3) fills NumeroComp, and Fdatos(6) and (7) fill TipoDoc
                        ' and NumDoc.
                        EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), Fdatos(5), Neto, Iva,
                         TotFinal.Text, Fdatos(1), Fdatos(2), Puerto, Fdatos(3), F4,
                         Fdatos(6), Fdatos(7))
                    End If
                    '___________________BORRAR VENTAG_DS_FACT___________
                    If ImpresoraAuto = "AFIP ELECTRONICA FACT" And TipoFact.Text = "Fiscal" Then

                        ' Same lookup as the AFIP ELECTRONICA branch. The two branches differ only
                        ' in how the document is printed after NotaCreditoAfip.
                        Dim dsF2 As New DataSet
                        ' The lookup repeats the one above, so FF(0) to FF(2) follow the same
                        ' exactly-one-row rule here.
                        Dim da3 As New OleDb.OleDbDataAdapter("Select * from CompAfip where IdVenta = ?", Conn)
                        da3.SelectCommand.Parameters.AddWithValue("?", IdVenta.Text)
                        dsF2.Tables.Add("Tabla")
                        da3.Fill(dsF2.Tables("Tabla"))
                        If dsF2.Tables("Tabla").Rows.Count = 1 Then
                            FF(0) = dsF2.Tables("Tabla").Rows(0).Item("TipoComp").ToString
                            FF(1) = dsF2.Tables("Tabla").Rows(0).Item("TipoDoc").ToString
                            FF(2) = dsF2.Tables("Tabla").Rows(0).Item("NumDoc").ToString
                        End If


                        NotaCredito = True
                        ' The same Fcontrol check applies. A False result leaves the handler
                        ' before the PDF is produced or any local change is made.
                        NotaCreditoAfip(Puerto)
                        If Fcontrol = False Then Exit Sub

                        ' In this branch the credit note goes through PdfNotaCredito with Puerto
                        ' instead of a PrintDocument. The stored row is built exactly as in the
                        ' previous branch.
                        PdfNotaCredito(Puerto)
                        Dim Neto As String
                        Dim Iva As String
                        Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                        Iva = FormatNumber((TotFinal.Text - Neto), 2)

                        'Guardo en la base de datos
                        Fdatos(4) = Fdatos(4).Replace("*", "")
                        Dim F4 As String = Fdatos(4)
                        If F4.Length > 255 Then F4 = F4.Substring(0, 255)

                        SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc) "
                        SQL = SQL & "values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                        ' The insert is identical to the previous branch: Puerto fills PuntoVta
                        ' and the Fdatos entries fill the voucher fields in the same positions.
                        EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), Fdatos(5), Neto, Iva,
                         TotFinal.Text, Fdatos(1), Fdatos(2), Puerto, Fdatos(3), F4,
                         Fdatos(6), Fdatos(7))

                    End If
                    '_______INICIO IMPRESIÓN EPSON 2GEN_______________________________________________________________________________________

                    If ImpresoraAuto = "EPSON 2GEN" And TipoFact.Text = "Fiscal" Then

                        ' MAX_ANSWER is also the buffer length passed to
                        ' ConsultarNumeroComprobanteActual below.
                        Dim respuesta2 As New StringBuilder(MAX_ANSWER)

                        'Es fundamental abrir y cerrar la conexión
                        'Para abrir:
                        'Asignamos al puerto en el cual está conectado el equipo
                        ConfigurarPuerto(Puerto)

                        'Asignamos a la velocidad a la cual se comunica:
                        ConfigurarVelocidad(Velocidad)

                        'Intentamos abrir
                        retorno = Conectar()

                        'Si retorno es distinto de cero hubo un error
                        If retorno <> 0 Then
                            ' A non-zero retorno from Conectar is shown with its code. The handler
                            ' then ends with no document open and nothing changed.
                            MsgBox("Error Conexion" & retorno)
                            Exit Sub
                        End If


                        ' Only AbrirComprobante and CerrarComprobante stop this branch on error.
                        ' The retorno of item, adjustment and payment calls is overwritten by the
                        ' next call and never checked.
                        retorno = AbrirComprobante(ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO)
                        ' A refused credit note (a document already open, no paper) ends the method
                        ' before any local change, as a failed connection does.
                        If retorno <> 0 Then
                            MsgBox("Error Comprobante" & retorno)
                            retorno = Desconectar()
                            Exit Sub
                        End If
                        ' Items are sent in grid order, one call per row, with the description cut
                        ' to its first 25 characters.
                        If DataGridView2.Rows.Count > 0 Then
                            For I1 = 0 To DataGridView2.Rows.Count - 1
                                Dim Itemdescript, cantidad, Itemprice As String
                                Itemdescript = Microsoft.VisualBasic.Left(DataGridView2.Item(3, I1).Value.ToString, 25)
                                cantidad = DataGridView2.Item(4, I1).Value.ToString
                                ' The amount is rebuilt for the device, assuming a culture where
                                ' FormatNumber writes "." for thousands and "," for decimals. For
                                ' example, 1234.5 becomes "1.234,50", then "1234,50", then
                                ' "1234.50", and the appended zeros give "1234.5000". The same
                                ' four steps are repeated for every adjustment and payment in this
                                ' branch.
                                Itemprice = FormatNumber(DataGridView2.Item(8, I1).Value.ToString, 2)
                                Itemprice = Itemprice.Replace(".", "")
                                Itemprice = Itemprice.Replace(",", ".")
                                Itemprice = Itemprice & "00"
                                retorno = ImprimirItem(ID_MODIFICADOR_AGREGAR_ITEM, Itemdescript, cantidad, Itemprice, ID_TASA_IVA_21_00, ID_IMPUESTO_NINGUNO, "", ID_CODIGO_INTERNO, "1234567890", "", AFIP_CODIGO_UNIDAD_MEDIDA_UNIDAD)
                                ' CDbl reads the raw cell values rather than the formatted
                                ' strings, so Total keeps full precision for the percentage
                                ' adjustments below.
                                Total = Total + (CDbl(DataGridView2.Item(4, I1).Value) * CDbl(DataGridView2.Item(8, I1).Value))
                            Next
                        End If
                        ' The percentage discount is taken from the running total. With Total 200
                        ' and Desc 10, importedesc is 20 and Total becomes 180. It is sent as a
                        ' negative adjustment with no VAT rate.
                        If Desc.Text <> 0 Then
                            Dim importedesc As Double
                            importedesc = (Total * Desc.Text) / 100
                            Total = Total - importedesc
                            Dim importedesccod As String
                            importedesccod = FormatNumber(importedesc, 2)
                            importedesccod = importedesccod.Replace(".", "")
                            importedesccod = importedesccod.Replace(",", ".")

                            importedesccod = importedesccod & "00"
                            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE_NEGATIVO, "Descuento", importedesccod, ID_TASA_IVA_NINGUNO, "DescuentoPorc")

                        End If


                        ' Because the discount step has already lowered Total, the surcharge
                        ' percentage applies to the discounted amount. Continuing the example,
                        ' Recarg 5 gives 9 and Total 189.
                        If Recarg.Text <> 0 Then
                            Dim importerec As Double
                            importerec = (Total * Recarg.Text) / 100
                            Total = Total + importerec
                            Dim importereccod As String
                            importereccod = FormatNumber(importerec, 2)
                            importereccod = importereccod.Replace(".", "")
                            importereccod = importereccod.Replace(",", ".")
                            importereccod = importereccod & "00"
                            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE, "Recargo", importereccod, ID_TASA_IVA_NINGUNO, "RecargoPorc")
                        End If


                        ' ImpDesc and ImpRec are fixed amounts rather than percentages. They are
                        ' applied after both percentage steps, so they do not change the base
                        ' those steps used.
                        If ImpDesc.Text <> 0 Then
                            Dim importedesc As Double
                            importedesc = ImpDesc.Text
                            Total = Total - importedesc
                            Dim importedescod As String
                            importedescod = FormatNumber(importedesc, 2)
                            importedescod = importedescod.Replace(".", "")
                            importedescod = importedescod.Replace(",", ".")
                            importedescod = importedescod & "00"
                            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE_NEGATIVO, "Descuento Imp", importedescod, ID_TASA_IVA_NINGUNO, "DescuentoImp")
                        End If


                        If ImpRec.Text <> 0 Then
                            Dim importerec As Double
                            importerec = ImpRec.Text
                            Total = Total + importerec
                            'Conversión de cifras
                            Dim importereccod As String
                            importereccod = FormatNumber(importerec, 2)
                            importereccod = importereccod.Replace(".", "")
                            importereccod = importereccod.Replace(",", ".")
                            importereccod = importereccod & "00"
                            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE, "Recargo Imp", importereccod, ID_TASA_IVA_NINGUNO, "RecargoImp")
                        End If

                        'Imprimimos subtotal parcial de la transacción
                        retorno = ImprimirSubtotal()

                        ' Each payment form with a positive amount becomes one CargarPago call, in
                        ' this order: cash, card, then the MP amount. The amounts are sent as
                        ' typed on the form, not derived from Total.
                        If Efect.Text > 0 Then
                            'Detalle de los pagos a ingresar


                            'Conversion de la cifra
                            Dim importeef As String
                            importeef = FormatNumber(Efect.Text, 2)
                            importeef = importeef.Replace(".", "")
                            importeef = importeef.Replace(",", ".")
                            importeef = importeef & "00"
                            retorno = CargarPago(ID_MODIFICADOR_AGREGAR, AFIP_CODIGO_FORMA_DE_PAGO_EFECTIVO, 1, importeef, "", "", "", "")
                        End If
                        If Tarjeta.Text > 0 Then

                            ' Only the exact text "CREDITO" selects the credit-card code. Any
                            ' other value of TipoTarj, including an empty one, is sent as a debit
                            ' card.
                            If TipoTarj.Text = "CREDITO" Then
                                Dim importetarj As String
                                importetarj = FormatNumber(Tarjeta.Text, 2)
                                importetarj = importetarj.Replace(".", "")
                                importetarj = importetarj.Replace(",", ".")
                                importetarj = importetarj & "00"
                                ' A "-" in CuotasTarj is replaced with "1" on the form itself
                                ' before being passed as the installment count, so the text box
                                ' shows 1 after the void.
                                If CuotasTarj.Text = "-" Then CuotasTarj.Text = "1"
                                retorno = CargarPago(ID_MODIFICADOR_AGREGAR, AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_CREDITO, CuotasTarj.Text, importetarj, "", "", "", "")
                            Else
                                Dim importetarj As String
                                importetarj = FormatNumber(Tarjeta.Text, 2)
                                importetarj = importetarj.Replace(".", "")
                                importetarj = importetarj.Replace(",", ".")
                                importetarj = importetarj & "00"

                                If CuotasTarj.Text = "-" Then CuotasTarj.Text = "1"
                                retorno = CargarPago(ID_MODIFICADOR_AGREGAR, AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_DEBITO, CuotasTarj.Text, importetarj, "", "", "", "")
                            End If

                        End If

                        ' The MP amount uses the same four-step encoding and is sent with the
                        ' other-means payment code and a count of 1.
                        If MP.Text > 0 Then
                            Dim importeMP As String
                            importeMP = FormatNumber(MP.Text, 2)
                            importeMP = importeMP.Replace(".", "")
                            importeMP = importeMP.Replace(",", ".")
                            importeMP = importeMP & "00"
                            retorno = CargarPago(ID_MODIFICADOR_AGREGAR, AFIP_CODIGO_FORMA_DE_PAGO_OTROS_MEDIOS, 1, importeMP, "", "", "", "")


                        End If

                        ' The current voucher number is read while the document is still open,
                        ' before CerrarComprobante. That is the number stored in CompAfip.
                        retorno = ConsultarNumeroComprobanteActual(respuesta2, MAX_ANSWER)

                        F.NumeroComprobante = respuesta2.ToString
                        ' The fields set on F here are fixed values, identical in all three
                        ' printer branches. Only NumeroComprobante and TotalFinal vary from sale
                        ' to sale.
                        F.TipoComprobante = "110"
                        F.NumDocumento = "1"

                        F.CodDocumento = "96"
                        F.ApellidoyNombre = ""
                        F.TotalFinal = TotFinal.Text

                        'Cerramos el comprobante.
                        retorno = CerrarComprobante()
                        ' The note is issued only when the printer closes it; otherwise nothing is
                        ' stored or deleted.
                        If retorno <> 0 Then
                            MsgBox("Error Comprobante" & retorno)
                            retorno = Desconectar()
                            Exit Sub
                        End If
                        ' The connection is also closed on the success path, so every exit after
                        ' Conectar calls Desconectar.
                        retorno = Desconectar()

                        '   Guardo el numero de fiscal asignado por la impresora....
                        Dim Neto As String
                        Dim Iva As String
                        Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                        Iva = FormatNumber((TotFinal.Text - Neto), 2)
                        ' Unlike the AFIP branches, the printer branches store a literal '-' for
                        ' CAE, VencCAE and CodBarras, add ApellidoyNombre, and take PuntoVta from
                        ' F.PuntoVentas. The eleven ? markers take their values in the order
                        ' given.
                        SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
                        SQL = SQL & "values (?, ?, ?, ?, ?, ?, '-', '-', ?, ?, '-', ?, ?, ?)"
                        EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), F.TipoComprobante, Neto, Iva,
                         TotFinal.Text, F.PuntoVentas, F.NumeroComprobante,
                         F.CodDocumento, F.NumDocumento, F.ApellidoyNombre)

                    End If
                    '______FIN IMPRESIÓN EPSON 2GEN_______________________________________________________________________________________


                    '__________INICIO EPSON 1GEN
                    '   IMPRIMO FACTURA EPSON 1GEN
                    '___________________________________________________________________________________________

                    If ImpresoraAuto = "EPSON 1GEN" And TipoFact.Text = "Fiscal" Then


                        ' g_lngPort is reset to -1 so that the check below reflects only this
                        ' IF_OPEN call, which reports failure with -1.
                        g_lngPort = -1
                        Dim Port As String = Puerto
                        Dim BaudR As Long = Velocidad
                        'Set the serial number the same as the one printed on the printer to ensure
                        'that you are reading from the correct port to avoid read timeouts.
                        g_objIFiscal.SerialNumber = "27-0163848-435"  'Habilita y Asigna 
                        ' Port and baud rate come from the same Puerto and Velocidad settings used
                        ' by the other serial branches.
                        g_lngPort = g_objIFiscal.IF_OPEN(Port, BaudR) 'Open the port
                        If g_lngPort = -1 Then
                            MsgBox("Error en la Apertura del puerto")
                            Exit Sub
                        End If
                        Dim retcomp As Long
                        Dim lngCerrar As Long

                        ' The document is opened with fixed generic customer data. Its reference
                        ' text is "Fact Nro " followed by NroFact.Text.
                        retcomp = g_objIFiscal.FACTABRE("M", "C", "B", 1, "P", "10", "E", "F", "Cliente General", "", "DNI", "99999995", "N", "Sin Domicilio", "", "", "Fact Nro " & NroFact.Text, "", "C")
                        ' A refused document ends the method before any local change; the port is
                        ' closed first.
                        If retcomp <> 0 Then
                            MsgBox("Error Comprobante" & retcomp)
                            lngCerrar = g_objIFiscal.IF_CLOSE()
                            Exit Sub
                        End If
                        'Ingresamos todos los items

                        If DataGridView2.Rows.Count > 0 Then 'Si el GrillaDetalle tiene al menos un ítem
                            For I1 = 0 To DataGridView2.Rows.Count - 1
                                Dim Item, cantidad, Precio As String
                                Item = Microsoft.VisualBasic.Left(DataGridView2.Item(3, I1).Value.ToString, 25)
                                cantidad = DataGridView2.Item(4, I1).Value.ToString
                                ' Unlike the branch above, the price is passed as FormatNumber's
                                ' text with no separator rewriting, and so are the adjustment
                                ' amounts below.
                                Precio = FormatNumber(DataGridView2.Item(8, I1).Value.ToString, 2)

                                ' retcomp and Retcomp are one variable, since Visual Basic names
                                ' are not case-sensitive. Item results are overwritten and not
                                ' checked, and only the FACTCIERRA result decides the outcome.
                                retcomp = g_objIFiscal.FACTITEM(Item, cantidad, Precio, 21, "M", 1)
                                Total = Total + (CDbl(DataGridView2.Item(4, I1).Value) * CDbl(DataGridView2.Item(8, I1).Value))
                            Next
                        End If

                        ' The percentage discount and surcharge follow the same running-total
                        ' order as the branch above: 200 less 10 percent is 180, plus 5 percent is
                        ' 189. Here they are sent through FACTPAGO with the "D" and "R" flags.
                        If Desc.Text <> 0 Then
                            Dim importedesc As Double
                            importedesc = (Total * Desc.Text) / 100
                            Total = Total - importedesc
                            'Conversión de cifras
                            Dim importedesccod As String
                            importedesccod = FormatNumber(importedesc, 2)

                            Retcomp = g_objIFiscal.FACTPAGO("DESCUENTO", importedesccod, "D")
                        End If
                        If Recarg.Text <> 0 Then
                            Dim importerec As Double
                            importerec = (Total * Recarg.Text) / 100
                            Total = Total + importerec
                            'Conversión de cifras
                            Dim importereccod As String
                            importereccod = FormatNumber(importerec, 2)

                            Retcomp = g_objIFiscal.FACTPAGO("RECARGO", importereccod, "R")

                        End If


                        If ImpDesc.Text <> 0 Then
                            Dim importedesc As Double
                            importedesc = ImpDesc.Text
                            Total = Total - importedesc
                            'Conversión de cifras
                            Dim importedescod As String
                            importedescod = FormatNumber(importedesc, 2)

                            Retcomp = g_objIFiscal.FACTPAGO("DESCUENTO", importedescod, "D")
                        End If


                        If ImpRec.Text <> 0 Then
                            Dim importerec As Double
                            importerec = ImpRec.Text
                            Total = Total + importerec
                            'Conversión de cifras
                            Dim importereccod As String
                            importereccod = FormatNumber(importerec, 2)

                            Retcomp = g_objIFiscal.FACTPAGO("RECARGO", importereccod, "R")

                        End If

                        ' A single payment line for the whole TotFinal.Text amount closes the
                        ' payments. The cash, card and MP split on the form is not sent to this
                        ' device.
                        Retcomp = g_objIFiscal.FACTPAGO("Su Pago...", TotFinal.Text, "T")

                        'GUARDO EN LA BASE DE DATOS EL NÚMERO DE FISCAL LE ASIGNE LA IMPRESORA
                        Retcomp = g_objIFiscal.FACTCIERRA("M", "B", "FINAL")
                        ' The number is read after FACTCIERRA has closed the document. The port is
                        ' then closed, as CierreZ does, so that the printer can be opened again.
                        F.NumeroComprobante = g_objIFiscal.IF_READ(3)
                        lngCerrar = g_objIFiscal.IF_CLOSE()
                        ' The port is already closed when the result is checked, so a failed close
                        ' leaves no open port. The handler still ends before any local change.
                        If Retcomp <> 0 Then
                            MsgBox("Error Comprobante" & Retcomp)
                            Exit Sub
                        End If
                        F.TipoComprobante = "110"
                        F.NumDocumento = "1"

                        F.CodDocumento = "96"
                        F.ApellidoyNombre = ""
                        F.TotalFinal = TotFinal.Text
                        Dim Neto As String
                        Dim Iva As String
                        Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                        Iva = FormatNumber((TotFinal.Text - Neto), 2)
                        SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
                        SQL = SQL & "values (?, ?, ?, ?, ?, ?, '-', '-', ?, ?, '-', ?, ?, ?)"
                        EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), F.TipoComprobante, Neto, Iva,
                         TotFinal.Text, F.PuntoVentas, F.NumeroComprobante,
                         F.CodDocumento, F.NumDocumento, F.ApellidoyNombre)
                    End If
                    '*******FIN IMPRESIÓN EPSON 1 GEN************************************************

                    '*******INICIO IMPRESIÓN HASAR 1GEN**********

                    If ImpresoraAuto = "HASAR 1GEN" And TipoFact.Text = "Fiscal" Then
                        ' Any exception from the FiscalPrinterLib.HASAR object, from setup to
                        ' closing the document, lands in the Catch below. The voucher insert
                        ' inside this Try is then skipped as well.
                        Try
                            Dim prn As New FiscalPrinterLib.HASAR  ' prn es el objeto impresora
                            prn.Modelo = ModelosDeImpresoras.MODELO_P441
                            prn.Transporte = TiposDeTransporte.PUERTO_SERIE
                            prn.Puerto = Puerto  'Ingresar el puerto
                            prn.Baudios = Velocidad
                            prn.AutodetectarControlador()
                            prn(1) = NroFact.Text
                            prn.DatosCliente("Consumidor Final", "99999999", TiposDeDocumento.TIPO_DNI, TiposDeResponsabilidades.CONSUMIDOR_FINAL, "NO")
                            prn.AbrirDNFH(DocumentosNoFiscales.TICKET_NOTA_CREDITO_B)

                            If DataGridView2.Rows.Count > 0 Then
                                For I1 = 0 To DataGridView2.Rows.Count - 1
                                    ' Rows whose quantity is not above zero are left off the note
                                    ' and out of Total. The restock and VentasEliminadas loop
                                    ' later still processes them.
                                    If DataGridView2.Item(4, I1).Value.ToString > 0 Then
                                        Dim Articulo As String
                                        Dim Cantidad As String
                                        Dim PrecioItem As String

                                        ' Descriptions are cut to 20 characters for this device,
                                        ' not the 25 used by the other serial branches.
                                        Articulo = Microsoft.VisualBasic.Left(DataGridView2.Item(3, I1).Value.ToString, 20)
                                        Cantidad = DataGridView2.Item(4, I1).Value.ToString
                                        ' The raw cell text is rewritten without FormatNumber.
                                        ' Under a culture with a "," decimal separator, "1234,5"
                                        ' becomes "1234.5", and any "." thousands marks are
                                        ' dropped first.
                                        PrecioItem = DataGridView2.Item(8, I1).Value.ToString
                                        PrecioItem = PrecioItem.Replace(".", "")
                                        PrecioItem = PrecioItem.Replace(",", ".")
                                        prn.ImprimirItem(Articulo, Cantidad, PrecioItem, 21)

                                        Total = Total + (CDbl(DataGridView2.Item(4, I1).Value) * CDbl(DataGridView2.Item(8, I1).Value))
                                    End If
                                Next
                            End If
                            If Desc.Text <> 0 Then
                                Dim importedesc As Double
                                importedesc = (Total * Desc.Text) / 100
                                Total = Total - importedesc
                                Dim importedesccod As String
                                ' Assigning the Double to a String uses the current culture, so
                                ' the same separator rewrite turns "20,5" into "20.5" before
                                ' DevolucionDescuento.
                                importedesccod = importedesc
                                importedesccod = importedesccod.Replace(".", "")
                                importedesccod = importedesccod.Replace(",", ".")
                                ' Discounts pass True and surcharges pass False in the same
                                ' argument position. All four adjustments use rate 21 and the
                                ' DESCUENTO_RECARGO type.
                                prn.DevolucionDescuento("Descuento", importedesccod, 21, 0, True, TiposDeDescuentos.DESCUENTO_RECARGO)

                            End If

                            If Recarg.Text <> 0 Then
                                Dim importerec As Double
                                importerec = (Total * Recarg.Text) / 100
                                Total = Total + importerec
                                Dim importereccod As String
                                importereccod = importerec
                                importereccod = importereccod.Replace(".", "")
                                importereccod = importereccod.Replace(",", ".")
                                prn.DevolucionDescuento("Recargo", importereccod, 21, 0, False, TiposDeDescuentos.DESCUENTO_RECARGO)

                            End If

                            If ImpDesc.Text <> 0 Then
                                Dim importedesc As Double
                                importedesc = ImpDesc.Text
                                Total = Total - importedesc
                                Dim importedescod As String
                                importedescod = importedesc
                                importedescod = importedescod.Replace(".", "")
                                importedescod = importedescod.Replace(",", ".")
                                prn.DevolucionDescuento("Descuento", importedescod, 21, 0, True, TiposDeDescuentos.DESCUENTO_RECARGO)

                            End If


                            If ImpRec.Text <> 0 Then
                                Dim importerec As Double
                                importerec = ImpRec.Text
                                Total = Total + importerec
                                Dim importereccod As String
                                importereccod = importerec
                                importereccod = importereccod.Replace(".", "")
                                importereccod = importereccod.Replace(",", ".")
                                prn.DevolucionDescuento("Recargo", importereccod, 21, 0, False, TiposDeDescuentos.DESCUENTO_RECARGO)

                            End If


                            ' As in the previous branch, the whole TotFinal is sent as one payment
                            ' rather than split by payment form.
                            Dim importepago As String
                            importepago = TotFinal.Text
                            importepago = importepago.Replace(".", "")
                            importepago = importepago.Replace(",", ".")

                            Dim Pagodev As Integer

                            prn.ImprimirPago("Pago...", importepago, , )
                            ' Pagodev starts at 0 and is read as the voucher number after
                            ' CerrarDNFH, so the stored number is whatever that call leaves in it.
                            prn.CerrarDNFH(1, Pagodev)
                            F.NumeroComprobante = Pagodev.ToString
                            F.TipoComprobante = "110"
                            F.NumDocumento = "1"
                            F.CodDocumento = "96"
                            F.ApellidoyNombre = ""
                            F.TotalFinal = TotFinal.Text


                            Dim Neto As String
                            Dim Iva As String
                            Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                            Iva = FormatNumber((TotFinal.Text - Neto), 2)

                            SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
                            SQL = SQL & "values (?, ?, ?, ?, ?, ?, '-', '-', ?, ?, '-', ?, ?, ?)"
                            EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), F.TipoComprobante, Neto, Iva,
                             TotFinal.Text, F.PuntoVentas, F.NumeroComprobante,
                             F.CodDocumento, F.NumDocumento, F.ApellidoyNombre)
                        Catch ex As Exception
                            ' The exception text is shown and the handler ends. If the failure
                            ' happened after CerrarDNFH, the document may already be issued while
                            ' no CompAfip row, restock or delete has been done.
                            MsgBox("Error en Impresión Fiscal " & ex.Message, MsgBoxStyle.Critical, "ERROR conexión...")
                            Exit Sub
                        End Try

                    End If

                    '*****IMPRESION HASAR 2GEN************
                    Dim version As HasarImpresoraFiscalRG3561.RespuestaConsultarVersion
                    ' resultado only builds the text of the error dialogs in the branch below.
                    Dim resultado As String


                    If ImpresoraAuto = "HASAR 2GEN" And TipoFact.Text = "Fiscal" Then
                        Try
                            ' The wait cursor is set around each blocking device call and reset to
                            ' the arrow before any dialog, including in both Catch blocks.
                            Me.Cursor = Cursors.WaitCursor
                            resultado = "Registrando actividad en archivo: 'DLL_IFH2G.log' ..." & vbCrLf & vbCrLf
                            ' Device activity is logged to DLL_IFH2G.log before connecting, so the
                            ' connection attempt itself is recorded.
                            hasar.archivoRegistro("DLL_IFH2G.log")

                            ' The timeouts are in milliseconds: 30 seconds to wait for the device
                            ' and 35 seconds for each read or write.
                            hasar.establecerTiempoDeEspera(30000) ' 30 seg
                            hasar.establecerTiempoDeEsperaLecturaEscritura(35000) ' 35 seg

                            ' The connection uses the host in IP on port 300, not the serial
                            ' Puerto and Velocidad used by the other printer branches.
                            hasar.conectar(IP, 300) ' TCP/IP
                            Me.Cursor = Cursors.Arrow

                            Me.Cursor = Cursors.WaitCursor
                            ' ConsultarVersion is the first exchange with the device. An exception
                            ' from it, as from conectar, ends the handler before any document is
                            ' opened.
                            version = hasar.ConsultarVersion()
                            Me.Cursor = Cursors.Arrow
                        Catch
                            Me.Cursor = Cursors.Arrow
                            ' The plain Catch reports through the Err object, which Visual Basic
                            ' fills with the number and description of the exception just caught.
                            resultado = "Código: " & vbTab & Err.Number &
                                vbCrLf & "Mensaje: " & vbTab & Err.Description &
                                vbCrLf & vbCrLf & "Luego de ACEPTAR ..." & vbCrLf &
                                "Haga click en el botón TERMINAR ..."
                            MsgBox(resultado, MsgBoxStyle.Critical, "ERROR conexión...")
                            Exit Sub
                        End Try
                        Me.Cursor = Cursors.WaitCursor
                        ' All four text-style flags are cleared before the document is opened, so
                        ' no bold, double-width, centred or erased style carries over from an
                        ' earlier print.
                        estilo.setNegrita(False)
                        estilo.setDobleAncho(False)
                        estilo.setCentrado(False)
                        estilo.setBorradoTexto(False)

                        Try
                            Dim ticket As HasarImpresoraFiscalRG3561.RespuestaAbrirDocumento
                            ' The response to opening the note is kept in ticket. The voucher
                            ' number is read from it after the document is closed.
                            ticket = hasar.AbrirDocumento(HasarImpresoraFiscalRG3561.TiposComprobante.TICKET_NC)
                            Me.Cursor = Cursors.Arrow
                            Me.Cursor = Cursors.WaitCursor

                            If DataGridView2.Rows.Count > 0 Then
                                For I1 = 0 To DataGridView2.Rows.Count - 1
                                    ' This branch sends the full description without truncation,
                                    ' adds the product code from column 2, and passes quantity and
                                    ' price as the cells' text.
                                    Dim item As HasarImpresoraFiscalRG3561.RespuestaImprimirItem = hasar.ImprimirItem(DataGridView2.Item(3, I1).Value.ToString(), DataGridView2.Item(4, I1).Value.ToString(), DataGridView2.Item(8, I1).Value.ToString(), HasarImpresoraFiscalRG3561.CondicionesIVA.RESPONSABLE_INSCRIPTO, 21, HasarImpresoraFiscalRG3561.ModosDeMonto.SIN_AJUSTE, HasarImpresoraFiscalRG3561.ModosDeImpuestosInternos.PRECIO_CON_INCLUIDOS, 0, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, HasarImpresoraFiscalRG3561.ModosDePrecio.BASE, 1, DataGridView2.Item(2, I1).Value.ToString(), "01", HasarImpresoraFiscalRG3561.UnidadesMedida.U)
                                    Total = Total + (CDbl(DataGridView2.Item(4, I1).Value) * CDbl(DataGridView2.Item(8, I1).Value))
                                Next
                            End If

                            If Desc.Text <> 0 Then
                                Dim importedesc As Double
                                importedesc = (Total * Desc.Text) / 100
                                Total = Total - importedesc
                                ' Adjustment amounts are passed as Doubles with no string
                                ' rewriting. Discounts use COMPARATIVO_DEBE and surcharges
                                ' COMPARATIVO_HABER, following the same running-total order as the
                                ' other branches.
                                hasar.ImprimirAjuste("Descuento", importedesc, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, HasarImpresoraFiscalRG3561.ModosDePrecio.BASE, "1", HasarImpresoraFiscalRG3561.TiposDeAjustes.COMPARATIVO_DEBE)
                            End If

                            If Recarg.Text <> 0 Then
                                Dim importerec As Double
                                importerec = (Total * Recarg.Text) / 100
                                Total = Total + importerec
                                hasar.ImprimirAjuste("Recargo", importerec, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, HasarImpresoraFiscalRG3561.ModosDePrecio.BASE, "1", HasarImpresoraFiscalRG3561.TiposDeAjustes.COMPARATIVO_HABER)

                            End If

                            If ImpDesc.Text <> 0 Then
                                Dim importedesc As Double
                                importedesc = ImpDesc.Text
                                Total = Total - importedesc
                                hasar.ImprimirAjuste("Descuento", importedesc, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, HasarImpresoraFiscalRG3561.ModosDePrecio.BASE, "1", HasarImpresoraFiscalRG3561.TiposDeAjustes.COMPARATIVO_DEBE)
                            End If

                            If ImpRec.Text <> 0 Then
                                Dim importerec As Double
                                importerec = ImpRec.Text
                                Total = Total + importerec
                                hasar.ImprimirAjuste("Recargo", importerec, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, HasarImpresoraFiscalRG3561.ModosDePrecio.BASE, "1", HasarImpresoraFiscalRG3561.TiposDeAjustes.COMPARATIVO_HABER)

                            End If

                            Dim pago As HasarImpresoraFiscalRG3561.RespuestaImprimirPago
                            ' Each ImprimirPago reassigns pago, so only the last response is
                            ' kept.
                            If Efect.Text > 0 Then
                                ' Each positive payment amount from the form is sent with its own
                                ' payment type. As in the first serial branch, a TipoTarj other
                                ' than "CREDITO" is sent as debit.
                                pago = hasar.ImprimirPago("Su pago...", Efect.Text, HasarImpresoraFiscalRG3561.ModosDePago.PRECIO_BASE, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, "Efectivo...", HasarImpresoraFiscalRG3561.TiposPago.EFECTIVO)
                            End If
                            If Tarjeta.Text > 0 Then
                                If TipoTarj.Text = "CREDITO" Then
                                    pago = hasar.ImprimirPago("Su pago...", Tarjeta.Text, HasarImpresoraFiscalRG3561.ModosDePago.PRECIO_BASE, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, "Tarjeta...", HasarImpresoraFiscalRG3561.TiposPago.TARJETA_CREDITO)
                                Else
                                    pago = hasar.ImprimirPago("Su pago...", Tarjeta.Text, HasarImpresoraFiscalRG3561.ModosDePago.PRECIO_BASE, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, "Tarjeta...", HasarImpresoraFiscalRG3561.TiposPago.TARJETA_DEBITO)
                                End If

                            End If
                            If MP.Text > 0 Then
                                pago = hasar.ImprimirPago("Su pago...", MP.Text, HasarImpresoraFiscalRG3561.ModosDePago.PRECIO_BASE, HasarImpresoraFiscalRG3561.ModosDeDisplay.PRECIO_UNITARIO, "MercadoPago...", HasarImpresoraFiscalRG3561.TiposPago.SIN_CLASIFICASR)
                            End If
                            Me.Cursor = Cursors.Arrow
                            Dim subtotal As HasarImpresoraFiscalRG3561.RespuestaConsultarSubtotal
                            Me.Cursor = Cursors.WaitCursor
                            ' The subtotal is queried after the payments and before
                            ' CerrarDocumento.
                            subtotal = hasar.ConsultarSubtotal()
                            Me.Cursor = Cursors.Arrow

                            Me.Cursor = Cursors.WaitCursor
                            Dim cierre As HasarImpresoraFiscalRG3561.RespuestaCerrarDocumento
                            ' An exception from CerrarDocumento goes to the Catch below, which
                            ' ends the handler before the number is stored or any local row is
                            ' changed.
                            cierre = hasar.CerrarDocumento()
                            Me.Cursor = Cursors.Arrow


                            'LEER EL NUMERO DE FISCAL QUE LE ASIGNO LA IMPRESORA



                            F.NumeroComprobante = ticket.getNumeroComprobante()
                            ' The fixed F fields match the other printer branches;
                            ' NumeroComprobante comes from the ticket response above.
                            F.TipoComprobante = "110"
                            F.NumDocumento = "1"
                            F.CodDocumento = "96"
                            F.ApellidoyNombre = ""
                            F.TotalFinal = TotFinal.Text
                            Dim Neto, Iva As String
                            Neto = FormatNumber((TotFinal.Text / 1.21), 2)
                            Iva = FormatNumber((TotFinal.Text - Neto), 2)

                            SQL = "Insert into CompAfip (IdVenta, Fecha, TipoComp, Neto, Iva, Total, CAE, VencCAE, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
                            SQL = SQL & "values (?, ?, ?, ?, ?, ?, '-', '-', ?, ?, '-', ?, ?, ?)"
                            ' The insert uses the same column layout and literal '-' placeholders
                            ' as the other printer branches.
                            EjecutarSQL(SQL, IdVenta.Text, CStr(Date.Now.Date), F.TipoComprobante, Neto, Iva,
                             TotFinal.Text, F.PuntoVentas, F.NumeroComprobante,
                             F.CodDocumento, F.NumDocumento, F.ApellidoyNombre)

                        Catch
                            Me.Cursor = Cursors.Arrow
                            resultado = "Código: " & vbTab & Err.Number &
                                vbCrLf & "Mensaje: " & vbTab & Err.Description
                            MsgBox(resultado, MsgBoxStyle.Critical, "ERROR Imprimiendo: TIQUE NOTA DE CRÉDITO ...")
                            Exit Sub
                        End Try

                    End If
                    '________________FIN NOTA HASAR 2_________________________
                    For i = 0 To DataGridView2.Rows.Count - 1
                        ' One Productos lookup per grid row, keyed by the product id in column 2,
                        ' runs whatever the printer branch was.
                        Dim dsP As New DataSet
                        Dim da5 As New OleDb.OleDbDataAdapter("Select Cantstock, ControlaStock from Productos where IdProducto = ?", Conn)
                        da5.SelectCommand.Parameters.AddWithValue("?", Convert.ToString(DataGridView2.Item(2, i).Value))
                        dsP.Tables.Add("Tabla")
                        da5.Fill(dsP.Tables("Tabla"))


                        ' The code reads Rows(0), so the product must still exist in Productos.
                        ' Stock is restored only when ControlaStock is exactly "SI".
                        If dsP.Tables("Tabla").Rows(0).Item("ControlaStock").ToString = "SI" Then
                            ' The returned quantity is added back. A product with CantStock 5 on a
                            ' row with quantity 2 is written back as 7. Val reads the text, so a
                            ' blank stock counts as 0.
                            Entrada = Val(dsP.Tables("Tabla").Rows(0).Item("CantStock").ToString) + Val(DataGridView2.Item(4, i).Value)

                            SQL = "UPDATE Productos SET "
                            SQL = SQL & "CantStock = ? "
                            SQL = SQL + "WHERE IdProducto = ?"
                            EjecutarSQL(SQL, CStr(Entrada), Convert.ToString(DataGridView2.Item(2, i).Value))
                        End If

                        ' Each detail row is archived with its twelve grid columns, today's date
                        ' in the Eliminada column, and the current user's name in Usuario2. The
                        ' fourteen values bind by position.
                        SQL = "Insert into VentasEliminadas (IdVenta, Fecha, IdProducto, Descripcion, Cantidad, Precio, Descuento, Recargo, PrecioVta, TipoVenta, Usuario, Cliente, Eliminada, Usuario2) "
                        SQL = SQL + "values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
                        EjecutarSQL(SQL, Convert.ToString(DataGridView2.Item(0, i).Value), Convert.ToString(DataGridView2.Item(1, i).Value), Convert.ToString(DataGridView2.Item(2, i).Value),
                         Convert.ToString(DataGridView2.Item(3, i).Value), Convert.ToString(DataGridView2.Item(4, i).Value), Convert.ToString(DataGridView2.Item(5, i).Value),
                         Convert.ToString(DataGridView2.Item(6, i).Value), Convert.ToString(DataGridView2.Item(7, i).Value), Convert.ToString(DataGridView2.Item(8, i).Value),
                         Convert.ToString(DataGridView2.Item(9, i).Value), Convert.ToString(DataGridView2.Item(10, i).Value), Convert.ToString(DataGridView2.Item(11, i).Value), CStr(Date.Now.Date),
                         MDIParent1.Usuario.Text)
                    Next

                End If

                '_______________________________________________________

                SQL = "DELETE FROM Ventas WHERE Idventa = ?"
                ' These deletes run after the archive, and after the restock that needed the grid
                ' rows. They target the local Ventas, PagoVentas and Caja tables, while the online
                ' step above used the tables named with the Web suffix.
                EjecutarSQL(SQL, IdVenta.Text)

                SQL = "DELETE FROM PagoVentas WHERE Idventa = ?"
                EjecutarSQL(SQL, IdVenta.Text)

                SQL = "DELETE FROM Caja WHERE Idventa = ?"
                EjecutarSQL(SQL, IdVenta.Text)

                Dim ds As New DataSet
                ' Finds the current-account entry for this sale, if the sale was charged to a
                ' customer account.
                Dim da As New OleDb.OleDbDataAdapter("Select * from ClientesCC where IdVenta = ?", Conn)
                da.SelectCommand.Parameters.AddWithValue("?", IdVenta.Text)
                ds.Tables.Add("Tabla")
                da.Fill(ds.Tables("Tabla"))
                ' The adapter returns Conn in the state it found it. The explicit Close guarantees
                ' a closed Conn before the next query, so EjecutarSQL opens and closes its own
                ' connection.
                Conn.Close()
                If ds.Tables("Tabla").Rows.Count > 0 Then
                    Dim ds5 As New DataSet
                    Dim da5 As New OleDb.OleDbDataAdapter("Select Saldo from Clientes where CodCliente = ?", Conn)
                    ' The customer code and the amount are taken from the first ClientesCC row for
                    ' the sale. The code then reads Rows(0) of Clientes, so that customer must
                    ' exist.
                    da5.SelectCommand.Parameters.AddWithValue("?", ds.Tables("Tabla").Rows(0).Item("CodCliente").ToString)
                    ds5.Tables.Add("Tabla")
                    da5.Fill(ds5.Tables("Tabla"))
                    Conn.Close()
                    Dim Saldo As Double
                    ' An empty Saldo is treated as 0 so the subtraction below has a numeric base.
                    If ds5.Tables("Tabla").Rows(0).Item("Saldo").ToString = "" Then
                        Saldo = 0
                    Else
                        Saldo = ds5.Tables("Tabla").Rows(0).Item("Saldo").ToString
                    End If
                    ' The sale amount is taken back off the customer's balance. A Saldo of 500
                    ' with an Importe of 120 becomes 380 and is written back as text.
                    Saldo = Saldo - ds.Tables("Tabla").Rows(0).Item("Importe").ToString

                    SQL = "UPDATE Clientes SET "
                    SQL = SQL & "Saldo = ? "
                    SQL = SQL + "WHERE CodCliente = ?"
                    EjecutarSQL(SQL, CStr(Saldo), ds.Tables("Tabla").Rows(0).Item("CodCliente").ToString)

                    ' Every ClientesCC row for the sale is removed after the balance has been
                    ' updated.
                    SQL = "DELETE FROM ClientesCC WHERE Idventa = ?"
                    EjecutarSQL(SQL, IdVenta.Text)
                End If

                MsgBox("La Venta fue eliminida correctamente")
                ' Button1_Click is re-run with the same arguments after the detail group box is
                ' hidden.
                GroupBox4.Visible = False
                Button1_Click(sender, e)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs one statement that returns no rows on the shared OleDb Conn. Each value becomes one
    ''' positional parameter in the order given, so valores must list the values in the same order
    ''' as the ? markers. With no values, the statement runs without parameters.
    ''' </summary>
    Private Sub EjecutarSQL(ByVal consulta As String, ByVal ParamArray valores() As Object)
        ' Records whether the caller already had Conn open, so that this method closes only a
        ' connection it opened itself.
        Dim abierta As Boolean = (Conn.State = ConnectionState.Open)
        Using cmd As New OleDb.OleDbCommand(consulta, Conn)
            For Each valor As Object In valores
                ' OleDb binds parameters by position, not by name, which is why every parameter
                ' can share the name "?".
                cmd.Parameters.AddWithValue("?", valor)
            Next
            ' A connection opened by the caller is used as it is and left open for them.
            If Not abierta Then Conn.Open()
            Try
                cmd.ExecuteNonQuery()
            Finally
                ' The Finally closes a connection this method opened even when ExecuteNonQuery
                ' throws. The exception still reaches the caller, and the Using block disposes the
                ' command.
                If Not abierta Then Conn.Close()
            End Try
        End Using
    End Sub
End Class
