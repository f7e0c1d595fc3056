Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Either condition opens the editor: a sale dated today, or access level "1". Level "1"
        ' also skips the closed-register and licence checks below, so it can edit the payments of
        ' any day.
        If CDate(Fecha.Text) = Date.Today Or MDIParent1.NivelAcceso.Text = "1" Then
            If MDIParent1.NivelAcceso.Text <> "1" Then
                Dim Tabla2 As New DataSet
                Dim Adp2 As OleDb.OleDbDataAdapter
                ' The sale's rows in Caja are read to learn whether its register has been closed.
                ' Only the first returned row is checked.
                Adp2 = New OleDb.OleDbDataAdapter("Select * from Caja where IdVenta = " & Me.IdVenta.Text, Conn)
                Tabla2.Tables.Add("Tabla")
                Adp2.Fill(Tabla2.Tables("Tabla"))
                Conn.Close()
                ' Only the exact text "NO" counts as an open register. Any other value, including
                ' an empty one, blocks the edit for users who are not level "1".
                If Not Tabla2.Tables("Tabla").Rows(0).Item("Cierre").ToString = "NO" Then
                    MsgBox("Solo se puede modificar los pagos de cajas no cerradas")
                    Exit Sub
                End If
            End If
            If MDIParent1.NivelAcceso.Text <> "1" Then
                ' For users who are not level "1", these two licence values refuse the edit even
                ' when the date and register checks have passed.
                If MDIParent1.Licencia.Text = "RalvaTix Villa del Parque" Or MDIParent1.Licencia.Text = "RalvaTix Cancilleria" Then
                    MsgBox("El nivel de usuario puede modificar los pagos")
                    Exit Sub
                End If
            End If
            ' The card-entry fields are reset so that a new card line starts from a debit/credit
            ' type at index 0, no coupon and one instalment.
            Me.TipoTarjeta.SelectedIndex = 0
            Me.CuponNumero.Text = ""
            Me.Cuotas.Text = "1"

            Dim Tabla As New DataSet
            Dim Adp As OleDb.OleDbDataAdapter
            ' Only cards marked Habilitada = 'SI' are offered in the entity list. The list is
            ' rebuilt on every opening, so changes to that table show up the next time the editor
            ' opens.
            Adp = New OleDb.OleDbDataAdapter("Select * from TarjetasCredito where Habilitada = 'SI'", Conn)
            Tabla.Tables.Add("Tabla")
            Adp.Fill(Tabla.Tables("Tabla"))
            Conn.Close()

            Me.Entidad.Items.Clear()
            For i = 0 To Tabla.Tables("Tabla").Rows.Count - 1
                Me.Entidad.Items.Add(Tabla.Tables("Tabla").Rows(i).Item("Descripcion").ToString)
            Next
            ' The first item is selected only when the list has items. Setting SelectedIndex to 0
            ' on an empty combo box throws.
            If Me.Entidad.Items.Count > 0 Then Me.Entidad.SelectedIndex = 0

            GroupBox7.Visible = True
            ' These lines set the type and entity by text after the index was chosen, so the text
            ' overrides the first-item selection.
            Me.TipoTarjeta.Text = "CREDITO"
            Me.Entidad.Text = "VISA"
            Me.TxtTarj.Text = "0"
            ' Setting TxtEfect and MImporte fires their TextChanged handlers, which run Resto
            ' while the old card rows are still in the grid. The Resto call at the end runs after
            ' the grid is cleared and gives the real remainder.
            Me.TxtEfect.Text = "0"
            Me.TImporte.Text = "0"
            Me.MImporte.Text = "0"
            Me.DataGridView3.Rows.Clear()
            Me.CuponNumero.Text = ""
            Me.Cuotas.Text = "1"
            ' The other actions, including this button, stay disabled while the payment panel is
            ' open. Only a successful save in Button9_Click enables them again.
            Me.Button3.Enabled = False
            Me.Button5.Enabled = False
            Me.Button2.Enabled = False
            Me.Button10.Enabled = False
            Me.Button4.Enabled = False
            Resto()
        Else
            MsgBox("Solo se puede modificar los pagos del dia")
        End If
    End Sub
    ''' <summary>
    ''' Resto recomputes the card total and the amount still owed. It runs after every change to
    ''' cash, the MercadoPago amount or the card grid. For example, a total of 1000 with 400 cash,
    ''' card lines of 300 and 200, and 100 via MercadoPago gives TImporte "500,00" or "500.00"
    ''' (depending on culture) and a remainder of 0.
    ''' </summary>
    Private Sub Resto()
        Dim Acumu As Double = 0
        ' Empty boxes become "0" first, so the implicit string-to-number conversions in the
        ' subtraction below have a value to work with.
        If Me.TxtEfect.Text = "" Then
            Me.TxtEfect.Text = "0"
        End If
        If Me.TotFinal.Text = "" Then
            Me.TotFinal.Text = "0"
        End If
        If Me.MImporte.Text = "" Then
            Me.MImporte.Text = "0"
        End If
        ' Column 1 holds each card amount as formatted by Button11_Click. CDbl reads it back under
        ' the current culture.
        For i = 0 To DataGridView3.Rows.Count - 1
            Acumu = Acumu + CDbl(DataGridView3.Item(1, i).Value)
        Next
        Me.TImporte.Text = FormatNumber(Acumu, 2)
        ' An amount that is not a number leaves no remainder, so the payments cannot be saved.
        ' The remainder is rounded to cents, so payments with cents that cover the total give "0".
        If IsNumeric(Me.TxtEfect.Text) And IsNumeric(Me.MImporte.Text) Then
            Me.TxtResto.Text = Math.Round(Me.TotFinal.Text - Me.TxtEfect.Text - Acumu - Me.MImporte.Text, 2)
        Else
            Me.TxtResto.Text = ""
        End If
    End Sub

    Private Sub DataGridView3_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellClick
        ' A header click has RowIndex -1 and is ignored. Only column 2, which holds the "Cancelar"
        ' text, removes a card line, and the remainder is then recomputed.
        If e.RowIndex > -1 Then
            If e.ColumnIndex = 2 Then
                DataGridView3.Rows.Remove(DataGridView3.Rows(e.RowIndex))
                Resto()
            End If
        End If
    End Sub

    Private Sub TxtEfect_TextChanged(sender As Object, e As EventArgs) Handles TxtEfect.TextChanged
        Resto()
    End Sub

    Private Sub TImporte_TextChanged(sender As Object, e As EventArgs) Handles TImporte.TextChanged

    End Sub

    Private Sub MImporte_TextChanged(sender As Object, e As EventArgs) Handles MImporte.TextChanged
        Resto()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Saving requires the remainder text to be exactly "0", the value Resto writes when every
        ' payment together matches TotFinal.
        If Me.TxtResto.Text = "0" Then
            ' Cuotas packs the card lines into slash-joined strings. Index 0 holds the types, 1
            ' the entities, 2 the coupons, 3 the instalments and 4 the amounts. With two lines,
            ' index 0 might read "CREDITO/DEBITO" and index 3 "3/-".
            Dim Cuotas(7) As String
            ' The comparison converts TImporte's text to a number, so any card total above zero
            ' takes the per-line branch.
            If Me.TImporte.Text > 0 Then
                Cuotas(0) = ""
                Cuotas(1) = ""
                Cuotas(2) = ""
                Cuotas(3) = ""
                Cuotas(7) = ""
                For I = 0 To DataGridView3.Rows.Count - 1
                    If Cuotas(0) = "" Then
                        Cuotas(0) = DataGridView3.Item(0, I).Value
                        Cuotas(1) = DataGridView3.Item(4, I).Value
                        Cuotas(2) = DataGridView3.Item(5, I).Value
                        Cuotas(4) = DataGridView3.Item(1, I).Value
                        ' A blank instalment cell is stored as "-". This keeps the positions in
                        ' every joined field aligned line by line.
                        If DataGridView3.Item(3, I).Value <> "" Then
                            Cuotas(3) = DataGridView3.Item(3, I).Value
                        Else
                            Cuotas(3) = "-"
                        End If
                    Else
                        Cuotas(0) = Cuotas(0) & "/" & DataGridView3.Item(0, I).Value
                        Cuotas(1) = Cuotas(1) & "/" & DataGridView3.Item(4, I).Value
                        Cuotas(2) = Cuotas(2) & "/" & DataGridView3.Item(5, I).Value
                        Cuotas(4) = Cuotas(4) & "/" & DataGridView3.Item(1, I).Value
                        If DataGridView3.Item(3, I).Value <> "" Then
                            Cuotas(3) = Cuotas(3) & "/" & DataGridView3.Item(3, I).Value
                        Else
                            Cuotas(3) = Cuotas(3) & "/-"
                        End If
                    End If
                Next
            Else
                ' With no card lines, fixed placeholders are used. The "-" in index 4 still ends
                ' up in ComentariosMP.
                Cuotas(0) = "NO"
                Cuotas(1) = "-"
                Cuotas(2) = "-"
                Cuotas(3) = "-"
                Cuotas(4) = "-"
            End If
            ' When Web is not "NO", the online copy is updated first. Any exception shows a
            ' message and leaves the sub before the local tables are touched.
            If Web <> "NO" Then
                Dim Num(3) As String
                Try
                    Num(1) = Me.TxtEfect.Text
                    ' Displayed amounts use "." for thousands and "," for decimals, and they are
                    ' rewritten for the server. For example, "1.234,50" becomes "1234.50".
                    Num(1) = Num(1).Replace(".", "")
                    Num(1) = Num(1).Replace(",", ".")

                    Num(2) = Me.MImporte.Text
                    Num(2) = Num(2).Replace(".", "")
                    Num(2) = Num(2).Replace(",", ".")

                    Num(3) = Me.TImporte.Text
                    Num(3) = Num(3).Replace(".", "")
                    Num(3) = Num(3).Replace(",", ".")

                    ' ConTarjeta decides whether the four card columns take parameters or fixed
                    ' placeholders. The parameters added below follow the same test, so the named
                    ' values always match the SQL.
                    Dim ConTarjeta As Boolean = Me.TImporte.Text > 0
                    SQL = "UPDATE PagoVentas" & Web & " SET "
                    SQL = SQL & "PagoEfectivo = @PagoEfectivo, "
                    SQL = SQL & "PagoMercadoPago = @PagoMercadoPago, "
                    SQL = SQL & "PagoTarjeta = @PagoTarjeta, "
                    If ConTarjeta Then
                        SQL = SQL & "TipoTarjeta = @TipoTarjeta, "
                        SQL = SQL & "EntidadTarjeta = @EntidadTarjeta, "
                        SQL = SQL & "CuponTarjeta = @CuponTarjeta, "
                        SQL = SQL & "CuotasTarjeta = @CuotasTarjeta, "
                    Else
                        SQL = SQL & "TipoTarjeta = 'NO', "
                        SQL = SQL & "EntidadTarjeta = '-', "
                        SQL = SQL & "CuponTarjeta = '-', "
                        SQL = SQL & "CuotasTarjeta = '-', "
                    End If
                    SQL = SQL & "ComentariosMP = @ComentariosMP "
                    SQL = SQL & "WHERE IdVenta = " & Me.IdVenta.Text
                    ' The Using block closes and disposes the online connection, even when
                    ' ExecuteNonQuery throws into the Catch.
                    Using conCli As New MySqlConnection(ConexionCadena)
                        Dim comand As New MySqlCommand(SQL, conCli)
                        comand.Parameters.AddWithValue("@PagoEfectivo", Num(1))
                        comand.Parameters.AddWithValue("@PagoMercadoPago", Num(2))
                        comand.Parameters.AddWithValue("@PagoTarjeta", Num(3))
                        If ConTarjeta Then
                            comand.Parameters.AddWithValue("@TipoTarjeta", Cuotas(0))
                            comand.Parameters.AddWithValue("@EntidadTarjeta", Cuotas(1))
                            comand.Parameters.AddWithValue("@CuponTarjeta", Cuotas(2))
                            comand.Parameters.AddWithValue("@CuotasTarjeta", Cuotas(3))
                        End If
                        comand.Parameters.AddWithValue("@ComentariosMP", Cuotas(4))
                        comand.Connection.Open()
                        comand.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("Error en servidor online no se puede cambiar en este momento")
                    Exit Sub
                End Try

            End If


            ' The local update uses positional "?" markers, so the order in which Valores is
            ' filled must follow the order of the markers in the SQL. These amounts are passed in
            ' their displayed form, not converted like Num.
            Dim Valores As New List(Of Object)
            SQL = "UPDATE PagoVentas SET "
            SQL = SQL & "PagoEfectivo = ?, "
            SQL = SQL & "PagoMercadoPago = ?, "
            SQL = SQL & "PagoTarjeta = ?, "
            Valores.Add(Me.TxtEfect.Text)
            Valores.Add(Me.MImporte.Text)
            Valores.Add(Me.TImporte.Text)
            If Me.TImporte.Text > 0 Then
                SQL = SQL & "TipoTarjeta = ?, "
                SQL = SQL & "EntidadTarjeta = ?, "
                SQL = SQL & "CuponTarjeta = ?, "
                SQL = SQL & "CuotasTarjeta = ?, "
                Valores.Add(Cuotas(0))
                Valores.Add(Cuotas(1))
                Valores.Add(Cuotas(2))
                Valores.Add(Cuotas(3))
            Else
                SQL = SQL & "TipoTarjeta = 'NO', "
                SQL = SQL & "EntidadTarjeta = '-', "
                SQL = SQL & "CuponTarjeta = '-', "
                SQL = SQL & "CuotasTarjeta = '-', "
            End If
            SQL = SQL & "ComentariosMP = ? "
            Valores.Add(Cuotas(4))
            SQL = SQL & "WHERE IdVenta = " & Me.IdVenta.Text
            Ejecutar(SQL, Valores.ToArray())
            ' The DELETE text is placed in the shared SQL variable just before Conectarse is
            ' called.
            SQL = "DELETE FROM Caja WHERE Idventa = " & Me.IdVenta.Text
            Conectarse()

            ' One Caja row is written for each payment method whose amount is above zero: cash,
            ' card and MercadoPago. Each row carries the current date and time, Egreso '0' and
            ' Cierre 'NO'.
            If Me.TxtEfect.Text > 0 Then
                SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                SQL = SQL & "values ('" & Me.IdVenta.Text & "','" & Date.Now.Date & "','" & TimeString & "',"
                SQL = SQL & "'Venta de Productos o Servicios','Efectivo',?,'0','NO',"
                SQL = SQL & "?)"
                Ejecutar(SQL, Me.TxtEfect.Text, MDIParent1.Usuario.Text)
            End If

            If Me.TImporte.Text > 0 Then
                Dim Desc As String
                ' The card row's description joins the packed fields. For example: "Tipo:
                ' CREDITO/DEBITO - A/B Cuotas: 3/- Cupon: 111/222".
                Desc = "Tipo: " & Cuotas(0) & " - " & Cuotas(1) & " Cuotas: " & Cuotas(3) & " Cupon: " & Cuotas(2)
                SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                SQL = SQL & "values ('" & Me.IdVenta.Text & "','" & Date.Now.Date & "','" & TimeString & "',"
                SQL = SQL & "?,'Tarjeta',?,'0','NO',"
                SQL = SQL & "?)"
                Ejecutar(SQL, Desc, Me.TImporte.Text, MDIParent1.Usuario.Text)
            End If
            If Me.MImporte.Text > 0 Then
                SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                SQL = SQL & "values ('" & Me.IdVenta.Text & "','" & Date.Now.Date & "','" & TimeString & "',"
                SQL = SQL & "'Venta de Productos o Servicios','MercadoPago',?,'0','NO',"
                SQL = SQL & "?)"
                Ejecutar(SQL, Me.MImporte.Text, MDIParent1.Usuario.Text)
            End If
            MsgBox("Se modificó correctamente")
            ' The panel is hidden and the buttons disabled in Button10_Click are enabled again.
            ' This happens only after every write above has run without throwing.
            GroupBox7.Visible = False
            Me.Button3.Enabled = True
            Me.Button5.Enabled = True
            Me.Button2.Enabled = True
            Me.Button10.Enabled = True
            Me.Button4.Enabled = True
        Else
            MsgBox("El resto tiene q ser 0")
        End If
    End Sub

    ''' <summary>
    ''' Ejecutar binds each value in order to the next "?" marker, since OleDb parameters are
    ''' positional. It opens Conn only if it was closed and closes it only in that case, so a
    ''' caller's open connection stays open.
    ''' </summary>
    Private Sub Ejecutar(ByVal Sentencia As String, ByVal ParamArray Valores() As Object)
        Using Cmd As New OleDbCommand(Sentencia, Conn)
            For Each Valor As Object In Valores
                Cmd.Parameters.AddWithValue("?", Valor)
            Next
            Dim Abierta As Boolean = (Conn.State = ConnectionState.Open)
            If Not Abierta Then Conn.Open()
            Try
                Cmd.ExecuteNonQuery()
            Finally
                ' Finally puts the connection back in its earlier state even when the statement
                ' throws. The exception still reaches the caller.
                If Not Abierta Then Conn.Close()
            End Try
        End Using
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        ' Text that is not a number adds nothing and only refreshes the remainder. A number of
        ' zero or less is ignored.
        If IsNumeric(Me.TxtTarj.Text) Then
            If Me.TxtTarj.Text > 0 Then
                Dim NomEntidad, Cupon, Cuotas As String
                ' Only CREDITO keeps the instalment count. Every other type records "-", which
                ' Button9_Click passes through unchanged.
                If Me.TipoTarjeta.Text = "CREDITO" Then
                    Cupon = Me.CuponNumero.Text
                    NomEntidad = Me.Entidad.Text
                    Cuotas = Me.Cuotas.Text
                Else
                    Cupon = Me.CuponNumero.Text
                    NomEntidad = Me.Entidad.Text
                    Cuotas = "-"
                End If
                ' The column order here is the one Button9_Click and Resto read: 0 type, 1
                ' formatted amount, 2 the "Cancelar" action, 3 instalments, 4 entity and 5 coupon.
                DataGridView3.Rows.Add()
                DataGridView3.Item(0, DataGridView3.Rows.Count - 1).Value = Me.TipoTarjeta.Text
                DataGridView3.Item(1, DataGridView3.Rows.Count - 1).Value = FormatNumber(Me.TxtTarj.Text, 2)
                DataGridView3.Item(2, DataGridView3.Rows.Count - 1).Value = "Cancelar"
                DataGridView3.Item(3, DataGridView3.Rows.Count - 1).Value = Cuotas
                DataGridView3.Item(4, DataGridView3.Rows.Count - 1).Value = NomEntidad
                DataGridView3.Item(5, DataGridView3.Rows.Count - 1).Value = Cupon
                Resto()
            End If
        Else
            Resto()
        End If
    End Sub


    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' With no filter ticked, nothing is queried and the grid keeps its previous content.
        If Me.CheckBox1.Checked = False And Me.CheckBox2.Checked = False And Me.CheckBox3.Checked = False Then Exit Sub
        SQL = "Select * from CVentas where "

        If Me.CheckBox1.Checked = True Then
            ' Dates are written as Access literals in month/day/year order. The escaped slashes
            ' keep the separator fixed whatever the culture.
            SQL = SQL & "ventas.Fecha >= #" & Format(Me.DateTimePicker1.Value, "MM\/dd\/yyyy") & "# and "
            SQL = SQL & "ventas.Fecha <= #" & Format(Me.DateTimePicker2.Value, "MM\/dd\/yyyy") & "#"
        End If
        If Me.CheckBox2.Checked = True Then
            If Me.CheckBox1.Checked = True Then SQL = SQL & " and "
            ' The column name comes from Campo1's text and only the search value is a parameter.
            ' Dato1 is added before Dato2, which matches the order of the markers.
            SQL = SQL & Me.Campo1.Text & " like ? "
        End If
        If Me.CheckBox3.Checked = True Then
            If Me.CheckBox1.Checked = True Or Me.CheckBox2.Checked = True Then SQL = SQL & " and "
            SQL = SQL & Me.Campo2.Text & " like ? "
        End If

        SQL = SQL & " Order by IdVenta"
        Dim Tabla As New DataSet
        Dim Adp As OleDb.OleDbDataAdapter
        Adp = New OleDb.OleDbDataAdapter(SQL, Conn)
        If Me.CheckBox2.Checked = True Then
            Adp.SelectCommand.Parameters.AddWithValue("?", Me.Dato1.Text)
        End If
        If Me.CheckBox3.Checked = True Then
            Adp.SelectCommand.Parameters.AddWithValue("?", Me.Dato2.Text)
        End If
        Tabla.Tables.Add("Tabla")
        Adp.Fill(Tabla.Tables("Tabla"))
        Conn.Close()
        ' The data source is detached before Rows.Clear, which is not allowed on a bound grid.
        ' Columns are recreated only when results exist.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        Dim Existe As String = "NO"
        Dim Cantidad As Integer = 0
        If Tabla.Tables("Tabla").Rows.Count > 0 Then
            DataGridView1.Columns.Add("IdProducto", "IdProducto")
            DataGridView1.Columns.Add("Descripcion", "Descripcion")
            DataGridView1.Columns.Add("Cantidad", "Cantidad")
            ' Result rows are merged by IdProducto through a linear scan of the grid. For example,
            ' rows (P1,2), (P2,1) and (P1,3) give P1 = 5, P2 = 1 and a total of 6.
            For j = 0 To Tabla.Tables("Tabla").Rows.Count - 1
                Existe = "NO"
                For i = 0 To DataGridView1.Rows.Count - 1
                    If Tabla.Tables("Tabla").Rows(j).Item("IdProducto").ToString = DataGridView1.Item(0, i).Value Then
                        DataGridView1.Item(2, i).Value = Val(DataGridView1.Item(2, i).Value) + Val(Tabla.Tables("Tabla").Rows(j).Item("Cantidad").ToString)
                        Existe = "SI"
                    End If
                Next
                If Existe = "NO" Then
                    DataGridView1.Rows.Add()
                    DataGridView1.Item(0, DataGridView1.Rows.Count - 1).Value = Tabla.Tables("Tabla").Rows(j).Item("IdProducto").ToString
                    DataGridView1.Item(1, DataGridView1.Rows.Count - 1).Value = Tabla.Tables("Tabla").Rows(j).Item("Descripcion").ToString
                    DataGridView1.Item(2, DataGridView1.Rows.Count - 1).Value = Tabla.Tables("Tabla").Rows(j).Item("Cantidad").ToString
                End If
                ' Cantidad adds every row's quantity, including the merged ones, and becomes the
                ' "Total" row and TxtCantProd.
                Cantidad = Cantidad + Tabla.Tables("Tabla").Rows(j).Item("Cantidad").ToString
            Next
            ' Stock-controlled products with a positive public price that did not appear in the
            ' results are appended with quantity "0", so unsold items are listed too.
            SQL = "Select * from Productos where ControlaStock = 'SI' and PrecioPublico > 0"
            SQL = SQL & " Order by Descripcion"

            Dim Tabla2 As New DataSet
            Dim Adp2 As OleDb.OleDbDataAdapter
            Adp2 = New OleDb.OleDbDataAdapter(SQL, Conn)
            Tabla2.Tables.Add("Tabla")
            Adp2.Fill(Tabla2.Tables("Tabla"))
            Conn.Close()

            For j = 0 To Tabla2.Tables("Tabla").Rows.Count - 1
                Existe = "NO"
                For i = 0 To DataGridView1.Rows.Count - 1
                    If Tabla2.Tables("Tabla").Rows(j).Item("IdProducto").ToString = DataGridView1.Item(0, i).Value Then
                        Existe = "SI"
                    End If
                Next
                If Existe = "NO" Then
                    DataGridView1.Rows.Add()
                    DataGridView1.Item(0, DataGridView1.Rows.Count - 1).Value = Tabla2.Tables("Tabla").Rows(j).Item("IdProducto").ToString
                    DataGridView1.Item(1, DataGridView1.Rows.Count - 1).Value = Tabla2.Tables("Tabla").Rows(j).Item("Descripcion").ToString
                    DataGridView1.Item(2, DataGridView1.Rows.Count - 1).Value = "0"
                End If
            Next

            ' The total row is added last, with an empty IdProducto.
            DataGridView1.Rows.Add()
            DataGridView1.Item(0, DataGridView1.Rows.Count - 1).Value = ""
            DataGridView1.Item(1, DataGridView1.Rows.Count - 1).Value = "Total"
            DataGridView1.Item(2, DataGridView1.Rows.Count - 1).Value = Cantidad
        End If
        DataGridView1.AutoResizeColumn(1)
        ' The count and amount boxes are reset to zero. Only the product quantity total is filled
        ' in by this search.
        Me.TxtCant.Text = "0"
        Me.TxtCantProd.Text = Cantidad
        Me.TxtImpVend.Text = "$ 0"
        Me.TxtPromVen.Text = "$ 0"
    End Sub


    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Clientes.ShowDialog()
        ' Cli is read after the client dialog closes. An empty value means nothing changes.
        If Cli <> "" Then
            Dim Rta As String
            Rta = MsgBox("Esta seguro que quiere cambiar el cliente al " & Cli, MsgBoxStyle.YesNoCancel, "Cambio Cliente")
            ' Only a Yes answer updates the sale. No or Cancel leave both the database and the
            ' form untouched.
            If Rta = vbYes Then
                ' This update runs through Ejecutar on the local Ventas table only. Unlike the
                ' payment save, no online copy is written.
                SQL = "UPDATE Ventas SET "
                SQL = SQL & "Cliente = ? "
                SQL = SQL & "WHERE IdVenta = " & Me.IdVenta.Text
                Ejecutar(SQL, Cli)
                Me.Cliente.Text = Cli
                MsgBox("Cliente modificado")
            End If
        End If
    End Sub
End Class
