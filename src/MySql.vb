Imports System.Data.OleDb
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports MySql.Data.MySqlClient

Public Class MySql
    ''' <summary>
    ''' Percentage read from Parametros on load, by which Button3 reduces each PrecioProfesional;
    ''' being an Integer, the table's value is converted to a whole number when assigned.
    ''' </summary>
    Private Porcen As Integer
    ' The values of the rows that Fila adds to the statement in SQL, its parameters @p0, @p1...
    Private Valores As New List(Of String)
    ' The product columns that the uploads and the ActProductos inserts carry, in their order.
    Private ReadOnly Campos As String() = {"Codigo", "CodigoBarras", "Descripcion", "PrecioPublico", "PrecioProfesional"}
    Public Sub SaveData(ByVal Cadena As String)
        Using connection As New MySqlConnection(Conexion.ConexionCadena)
            Dim command As New MySqlCommand(Cadena, connection)
            For n = 0 To Valores.Count - 1
                command.Parameters.AddWithValue("@p" & n, Valores(n))
            Next
            Valores.Clear()
            command.Connection.Open()
            command.ExecuteNonQuery()
        End Using

    End Sub

    ''' <summary>The row's product values as a VALUES tuple of parameters, their values kept for SaveData.</summary>
    Private Function Fila(Producto As DataRow) As String
        Dim Nombres As New List(Of String)
        For Each Campo In Campos
            ' Names come from the running count of Valores, not from the row index, so within one
            ' statement the names run on from row to row: the first row gets @p0..@p4, the second
            ' @p5..@p9, and a batch of 50 rows ends at @p249.
            Nombres.Add("@p" & Valores.Count)
            Valores.Add(Producto(Campo).ToString)
        Next
        Return "(" & String.Join(",", Nombres) & ")"
    End Function

    ''' <summary>
    ''' Uploads every row of the OleDb Actproductos table into the MySQL productos table in
    ''' multi-row INSERTs of at most 50 rows. No check is made against rows already in productos;
    ''' Button4 is the handler that empties it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim ds1 As New DataSet
            Dim odata1 As New Data.OleDb.OleDbDataAdapter("Select * from Actproductos", Conn)
            ds1.Tables.Add("Tabla")
            odata1.Fill(ds1.Tables("Tabla"))

            ' NumPend counts the rows in the statement being built, and 0 means the next row
            ' starts a new INSERT. With 120 rows, rows 0-49 are sent when NumPend reaches 50 at i
            ' = 49 and rows 50-99 at i = 99. Rows 100-119 are sent when i reaches the last index
            ' with NumPend = 20.
            Dim NumPend As Integer = 0
            If ds1.Tables("Tabla").Rows.Count > 0 Then
                For i = 0 To ds1.Tables("Tabla").Rows.Count - 1
                    If NumPend = 0 Then
                        SQL = "Insert into productos (codigo,codigobarras,descripcion,preciopublico,precioprofesional) "
                        SQL &= "values " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        ' When the row that opens a batch is also the table's last row (a table of
                        ' 1, 51 or 101 rows), the batch holds that row alone and must be sent
                        ' here, since the Else branch will not run again.
                        If i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                        End If
                    Else
                        SQL &= ", " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        ' Sends either a full batch of 50 or the remainder at the end; NumPend
                        ' returns to 0 so the next row rebuilds SQL from the INSERT header, and
                        ' SaveData has already cleared the values Fila stored.
                        If NumPend = 50 Or i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                            NumPend = 0
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure, including one in a later batch, ends the upload, while batches already
            ' sent by SaveData stay in productos; Err.Description holds the caught exception's
            ' message.
            MessageBox.Show(Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

    End Sub

    ''' <summary>
    ''' For every product, writes PrecioRalvaTix as PrecioProfesional reduced by Porcen percent and
    ''' rounded to two decimals: PrecioProfesional 200 and Porcen 15 give 200 - 30 = 170. Products
    ''' whose PrecioPublico reads "0" are left as they are, and Button8 is the handler that sets
    ''' that value.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim dBases As New DataSet
            Dim oData As New Data.OleDb.OleDbDataAdapter("Select * from productos", Conn)
            dBases.Tables.Add("Tabla")
            oData.Fill(dBases.Tables("Tabla"))
            Dim precio As Double
            If dBases.Tables("Tabla").Rows.Count > 0 Then
                For i = 0 To dBases.Tables("Tabla").Rows.Count - 1




                    Dim dBasest As New DataSet
                    ' Re-reads the same product by its idproducto; only the first row returned
                    ' decides whether the update runs.
                    Dim odatat As New Data.OleDb.OleDbDataAdapter("Select * from productos where idproducto like '" & dBases.Tables("Tabla").Rows(i)("idproducto").ToString & "'", Conn)
                    dBasest.Tables.Add("Tabla")
                    odatat.Fill(dBasest.Tables("Tabla"))
                    precio = dBases.Tables("Tabla").Rows(i)("PrecioProfesional").ToString * Porcen / 100
                    precio = dBases.Tables("Tabla").Rows(i)("PrecioProfesional").ToString - precio
                    ' FormatNumber returns a string rounded to two places, which is converted back
                    ' into the Double precio before it is written into SQL.
                    precio = FormatNumber(precio, 2)
                    If dBasest.Tables("Tabla").Rows.Count > 0 Then
                        'si ese codigo tiene precio publico = 0 , es un importado no hay que tocarlo
                        If Not dBasest.Tables("Tabla").Rows(0)("PrecioPublico").ToString = "0" Then
                            SQL = "UPDATE Productos SET "
                            SQL &= "PrecioRalvaTix = '" & precio & "' "
                            SQL &= "WHERE IdProducto = '" & dBases.Tables("Tabla").Rows(i)("idproducto").ToString & "'"
                            Conn.Open()
                            cmd.CommandType = CommandType.Text
                            cmd.Connection = Conn
                            cmd.CommandText = SQL
                            cmd.ExecuteNonQuery()
                            Conn.Close()
                        End If
                    End If


                Next
                MsgBox("Se actualizó correctamente", MsgBoxStyle.OkOnly, "Actualización")
            End If
        Catch ex As Exception
            ' On any error Conn is closed so it is not left open by an interrupted update, and
            ' then the form itself closes; products updated before the error keep their new price.
            Conn.Close()
            MessageBox.Show(Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Deletes every row of the MySQL productos table without asking, the counterpart of the
    ''' insert-only upload in Button1.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Using connection As New MySqlConnection(Conexion.ConexionCadena)
            Dim command As New MySqlCommand("Delete from productos", connection)
            command.Connection.Open()
            command.ExecuteNonQuery()
        End Using

    End Sub

    ''' <summary>
    ''' Merges ZProfesional into ActProductos by codigo. A match gets CodigoBarras, PrecioPublico
    ''' and PrecioProfesional overwritten while Descripcion is kept, and a miss is inserted with all
    ''' five Campos. ZProfesional rows are left in place, unlike Button13 and Button14, which delete
    ''' each one they process.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim ds1 As New DataSet
        Dim odata1 As New Data.OleDb.OleDbDataAdapter("Select * from ZProfesional", Conn)
        ds1.Tables.Add("Tabla")
        odata1.Fill(ds1.Tables("Tabla"))
        For i = 0 To ds1.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from ActProductos where codigo = '" & ds1.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                SQL = "UPDATE ActProductos SET "
                SQL &= "CodigoBarras = '" & ds1.Tables("Tabla").Rows(i)("CodigoBarras").ToString & "', "
                SQL &= "PrecioPublico = '" & ds1.Tables("Tabla").Rows(i)("PrecioPublico").ToString & "', "
                SQL &= "PrecioProfesional = '" & ds1.Tables("Tabla").Rows(i)("PrecioProfesional").ToString & "' "
                SQL &= "WHERE codigo = '" & ds1.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()
            Else
                SQL = "Insert into ActProductos (Codigo, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional) "
                ' OleDb binds ? placeholders by position, so the values must be added in Campos
                ' order, which matches this column list; the "?" names given to AddWithValue play
                ' no part.
                SQL &= "values (?, ?, ?, ?, ?)"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                For Each Campo In Campos
                    cmd.Parameters.AddWithValue("?", ds1.Tables("Tabla").Rows(i)(Campo).ToString)
                Next
                cmd.ExecuteNonQuery()
                ' Clearing the shared cmd's parameters after each insert stops the next INSERT,
                ' and the text-only commands of other handlers, from carrying five stale values.
                cmd.Parameters.Clear()
                Conn.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Porcen comes from the first Parametros row; an empty table makes Rows(0) throw here.
    ''' </summary>
    Private Sub MySql_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim odata9 As New Data.OleDb.OleDbDataAdapter("Select porcentaje from Parametros", Conn)
        ds.Tables.Add("Tabla")
        odata9.Fill(ds.Tables("Tabla"))
        Porcen = ds.Tables("Tabla").Rows(0)("Porcentaje").ToString
    End Sub

    ''' <summary>
    ''' Copies each Zstock cantidad into CantStock of the product whose IdProducto equals the Zstock
    ''' codigo, then deletes that Zstock row, so a later run sees only codes that had no matching
    ''' product.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from Zstock", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from Productos where IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                SQL = "UPDATE productos SET "
                SQL &= "CantStock = '" & ds11.Tables("Tabla").Rows(i)("cantidad").ToString & "' "
                SQL &= "WHERE IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()

                ' The delete runs only after the update succeeded; there is no Try here, so if the
                ' update throws, the handler stops and the Zstock row remains.
                SQL = "Delete * from zstock where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()
            End If

        Next
        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' Adds one CompAfip row per fiscal PagoVentas row, in idventa order. It copies IdVenta, Fecha
    ''' and NumeroFact, takes PuntoVta from the first Parametros row and fills the remaining columns
    ''' with fixed literals. Existing CompAfip rows are not checked before inserting.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from PagoVentas where TipoFact = 'Fiscal' order by idventa", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))

        Dim ds As New DataSet
        Dim odata As New Data.OleDb.OleDbDataAdapter("Select * from Parametros", Conn)
        ds.Tables.Add("Tabla")
        odata.Fill(ds.Tables("Tabla"))
        Dim ParteNeta, ParteIva As String
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            ' TotalFinal is split into TotalFinal / 1.21 and the rest, each rounded to two places:
            ' TotalFinal 121 gives ParteNeta 100.00 and ParteIva 21.00, while 100 gives 82.64 and
            ' 17.36.
            ParteNeta = FormatNumber(ds11.Tables("Tabla").Rows(i)("TotalFinal").ToString / 1.21, 2)
            ParteIva = FormatNumber(ds11.Tables("Tabla").Rows(i)("TotalFinal").ToString - ParteNeta, 2)
            SQL = "Insert into CompAfip (IdVenta, fecha, TipoComp, Neto, Iva, Total, CAE, VencCae, PuntoVta, NumeroComp, CodBarras, TipoDoc, NumDoc, ApellidoyNombre) "
            SQL &= "values ('" & ds11.Tables("Tabla").Rows(i)("IdVenta").ToString & "','" & ds11.Tables("Tabla").Rows(i)("Fecha").ToString & "','083','" & ParteNeta & "','" & ParteIva & "','" & FormatNumber(ds11.Tables("Tabla").Rows(i)("TotalFinal").ToString, 2) & "','-','-','" & ds.Tables("Tabla").Rows(0)("PuntoVta").ToString & "','" & ds11.Tables("Tabla").Rows(i)("NumeroFact").ToString & "','-','096','1','')"
            ' SQL is set before each call to Conectarse, which takes no arguments.
            Conectarse()
        Next
    End Sub

    ''' <summary>
    ''' For each Zstock code that matches a product, sets that product's PrecioPublico to '0', which
    ''' makes Button3 skip it, then deletes the Zstock row; unmatched Zstock rows stay.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from Zstock", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from Productos where IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                SQL = "UPDATE productos SET "
                SQL &= "PrecioPublico = '0' "
                SQL &= "WHERE IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()

                SQL = "Delete * from zstock where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()
            End If
        Next
        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' Deletes each product named in Zstock only when no Ventas row refers to its IdProducto, and
    ''' after it the Zstock row. Products with sales and codes with no product are left alone,
    ''' together with their Zstock rows, so those are what Zstock still lists afterwards.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from Zstock", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from Productos where IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                Dim ds14 As New DataSet
                Dim odata14 As New Data.OleDb.OleDbDataAdapter("Select * from Ventas where IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
                ds14.Tables.Add("Tabla")
                odata14.Fill(ds14.Tables("Tabla"))
                If ds14.Tables("Tabla").Rows.Count = 0 Then
                    SQL = "Delete * from Productos where IdProducto = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                    Conn.Open()
                    cmd.CommandType = CommandType.Text
                    cmd.Connection = Conn
                    cmd.CommandText = SQL
                    cmd.ExecuteNonQuery()
                    Conn.Close()

                    SQL = "Delete * from zstock where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                    Conn.Open()
                    cmd.CommandType = CommandType.Text
                    cmd.Connection = Conn
                    cmd.CommandText = SQL
                    cmd.ExecuteNonQuery()
                    Conn.Close()
                End If

            End If
        Next
        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' Same batched upload as Button1, but into productosmixto, using the same Fila, SaveData and
    ''' 50-row rule; the three copies in Button1, Button10 and Button12 differ only in the target
    ''' table.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim ds1 As New DataSet
            Dim odata1 As New Data.OleDb.OleDbDataAdapter("Select * from Actproductos", Conn)
            ds1.Tables.Add("Tabla")
            odata1.Fill(ds1.Tables("Tabla"))

            Dim NumPend As Integer = 0
            If ds1.Tables("Tabla").Rows.Count > 0 Then
                For i = 0 To ds1.Tables("Tabla").Rows.Count - 1
                    If NumPend = 0 Then
                        SQL = "Insert into productosmixto (codigo,codigobarras,descripcion,preciopublico,precioprofesional) "
                        SQL &= "values " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        If i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                        End If
                    Else
                        SQL &= ", " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        If NumPend = 50 Or i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                            NumPend = 0
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Renames one fixed IdProducto to another fixed one in productos, Ventas, VentasEliminadas and
    ''' VentasPend, in that order. Each statement runs separately with no transaction, so if a later
    ''' one throws, the earlier tables already carry the new id.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        SQL = "UPDATE productos SET "
        SQL &= "IdProducto = 'LIMP-0027' "
        SQL &= "WHERE IdProducto = 'LIMP-0022B'"
        Conn.Open()
        cmd.CommandType = CommandType.Text
        cmd.Connection = Conn
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        Conn.Close()

        SQL = "UPDATE Ventas SET "
        SQL &= "IdProducto = 'LIMP-0027' "
        SQL &= "WHERE IdProducto = 'LIMP-0022B'"
        Conn.Open()
        cmd.CommandType = CommandType.Text
        cmd.Connection = Conn
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        Conn.Close()

        SQL = "UPDATE VentasEliminadas SET "
        SQL &= "IdProducto = 'LIMP-0027' "
        SQL &= "WHERE IdProducto = 'LIMP-0022B'"
        Conn.Open()
        cmd.CommandType = CommandType.Text
        cmd.Connection = Conn
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        Conn.Close()

        SQL = "UPDATE VentasPend SET "
        SQL &= "IdProducto = 'LIMP-0027' "
        SQL &= "WHERE IdProducto = 'LIMP-0022B'"
        Conn.Open()
        cmd.CommandType = CommandType.Text
        cmd.Connection = Conn
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        Conn.Close()

        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' Same batched upload as Button1, but into productosmulti.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Try
            Dim ds1 As New DataSet
            Dim odata1 As New Data.OleDb.OleDbDataAdapter("Select * from Actproductos", Conn)
            ds1.Tables.Add("Tabla")
            odata1.Fill(ds1.Tables("Tabla"))

            Dim NumPend As Integer = 0
            If ds1.Tables("Tabla").Rows.Count > 0 Then
                For i = 0 To ds1.Tables("Tabla").Rows.Count - 1
                    If NumPend = 0 Then
                        SQL = "Insert into productosmulti (codigo,codigobarras,descripcion,preciopublico,precioprofesional) "
                        SQL &= "values " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        If i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                        End If
                    Else
                        SQL &= ", " & Fila(ds1.Tables("Tabla").Rows(i))
                        NumPend += 1
                        If NumPend = 50 Or i = ds1.Tables("Tabla").Rows.Count - 1 Then
                            SaveData(SQL)
                            NumPend = 0
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(Err.Description, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Matches each ZProfesional codigo against ActProductos, updating only CodigoBarras and
    ''' PrecioProfesional there and then deleting the ZProfesional row. Rows with no match are not
    ''' inserted and stay in ZProfesional, where Button14 or Button5 can pick them up.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from ZProfesional", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from ActProductos where Codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                SQL = "UPDATE ActProductos SET "
                SQL &= "CodigoBarras = '" & ds11.Tables("Tabla").Rows(i)("CodigoBarras").ToString & "', "
                SQL &= "PrecioProfesional = '" & ds11.Tables("Tabla").Rows(i)("PrecioProfesional").ToString & "' "
                SQL &= "WHERE Codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()

                SQL = "Delete * from ZProfesional where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()
            End If

        Next
        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' Inserts every ZProfesional row into ActProductos without looking for an existing codigo,
    ''' then deletes it from ZProfesional. Run after Button13, only the codes that had no match
    ''' remain, so they are the ones added here.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from ZProfesional", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            SQL = "Insert into ActProductos (codigo,codigobarras,descripcion,preciopublico,precioprofesional) "
            SQL &= "values (?, ?, ?, ?, ?)"
            Conn.Open()
            cmd.CommandType = CommandType.Text
            cmd.Connection = Conn
            cmd.CommandText = SQL
            For Each Campo In Campos
                cmd.Parameters.AddWithValue("?", ds11.Tables("Tabla").Rows(i)(Campo).ToString)
            Next
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            Conn.Close()

            ' The delete follows the insert, so a failed insert throws before it and the row stays
            ' in ZProfesional.
            SQL = "Delete * from ZProfesional where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
            Conn.Open()
            cmd.CommandType = CommandType.Text
            cmd.Connection = Conn
            cmd.CommandText = SQL
            cmd.ExecuteNonQuery()
            Conn.Close()
        Next
        MsgBox("Se actualizó correctamente")
    End Sub

    ''' <summary>
    ''' ZPublico counterpart of Button13: matched codes get CodigoBarras and PrecioPublico updated
    ''' in ActProductos and are removed from ZPublico, while unmatched ones stay.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim ds11 As New DataSet
        Dim odata11 As New Data.OleDb.OleDbDataAdapter("Select * from ZPublico", Conn)
        ds11.Tables.Add("Tabla")
        odata11.Fill(ds11.Tables("Tabla"))
        For i = 0 To ds11.Tables("Tabla").Rows.Count - 1
            Dim ds12 As New DataSet
            Dim odata12 As New Data.OleDb.OleDbDataAdapter("Select * from ActProductos where Codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'", Conn)
            ds12.Tables.Add("Tabla")
            odata12.Fill(ds12.Tables("Tabla"))
            If ds12.Tables("Tabla").Rows.Count > 0 Then
                SQL = "UPDATE ActProductos SET "
                SQL &= "CodigoBarras = '" & ds11.Tables("Tabla").Rows(i)("CodigoBarras").ToString & "', "
                SQL &= "PrecioPublico = '" & ds11.Tables("Tabla").Rows(i)("PrecioPublico").ToString & "' "

                SQL &= "WHERE Codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()

                SQL = "Delete * from ZPublico where codigo = '" & ds11.Tables("Tabla").Rows(i)("codigo").ToString & "'"
                Conn.Open()
                cmd.CommandType = CommandType.Text
                cmd.Connection = Conn
                cmd.CommandText = SQL
                cmd.ExecuteNonQuery()
                Conn.Close()
            End If

        Next
        MsgBox("Se actualizó correctamente")
    End Sub
End Class
