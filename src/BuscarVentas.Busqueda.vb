' Searches the CVentas records by date range and two field filters, shows the matching lines in a
' grid and totals them. On load the first row of Parametros is copied into shared variables and
' F.PuntoVentas, and users at access level 3 lose the field filters and Button12. Button1 needs at
' least one filter checked; it builds the SQL text, clears the grid, calls Llenar to bind the
' results, then walks the bound rows in order to count units and add up per-sale amounts. Llenar
' and Llenar2 both run a query on Conn and bind the result to a grid.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Partial Public Class BuscarVentas
    Inherits System.Windows.Forms.Form

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ' For access level 3 the pickers stay disabled even with the box checked, so a search
            ' filters on the dates already in them (today, from Load).
            If MDIParent1.NivelAcceso.Text = 3 Then
                Exit Sub
            End If
            DateTimePicker1.Enabled = True
            DateTimePicker2.Enabled = True
        Else
            DateTimePicker1.Enabled = False
            DateTimePicker2.Enabled = False
        End If
    End Sub

    Private Sub BuscarVentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DateTimePicker1.Value = Date.Today
        DateTimePicker2.Value = Date.Today
        'CAMPOS POR DONDE BUSCAR
        Campo1.Text = "Usuario"
        Campo2.Text = "IdProducto"
        Dim DS As New DataSet
        ' Only Rows(0) is read below, so an empty Parametros table makes those reads throw and
        ' stops the rest of Load.
        Dim DA As New OleDbDataAdapter("Select * from Parametros", Conn)
        DS.Tables.Add("Tabla")
        DA.Fill(DS.Tables("Tabla"))
        Web = DS.Tables("Tabla").Rows(0).Item("Web").ToString
        Impresora = DS.Tables("Tabla").Rows(0).Item("Impresora").ToString
        IP = DS.Tables("Tabla").Rows(0).Item("IP").ToString
        Puerto = DS.Tables("Tabla").Rows(0).Item("Puerto").ToString
        Velocidad = DS.Tables("Tabla").Rows(0).Item("Velocidad").ToString
        F.PuntoVentas = DS.Tables("Tabla").Rows(0).Item("PuntoVta").ToString
        DatosFiscales(1) = DS.Tables("Tabla").Rows(0).Item("Cuit").ToString
        DatosFiscales(2) = DS.Tables("Tabla").Rows(0).Item("Ralvatix").ToString
        DatosFiscales(3) = DS.Tables("Tabla").Rows(0).Item("Nombre").ToString
        DatosFiscales(4) = DS.Tables("Tabla").Rows(0).Item("Dir1").ToString
        DatosFiscales(5) = DS.Tables("Tabla").Rows(0).Item("Dir2").ToString
        DatosFiscales(6) = DS.Tables("Tabla").Rows(0).Item("IIBB").ToString
        DatosFiscales(7) = DS.Tables("Tabla").Rows(0).Item("InicioAct").ToString
        DatosFiscales(8) = DS.Tables("Tabla").Rows(0).Item("Puerto").ToString
        DatosFiscales(9) = DS.Tables("Tabla").Rows(0).Item("QR").ToString
        LeyIB = DS.Tables("Tabla").Rows(0).Item("CollectorId").ToString
        Leyenda = DS.Tables("Tabla").Rows(0).Item("AccessToken").ToString
        Ley147 = DS.Tables("Tabla").Rows(0).Item("StoreId").ToString
        ' The Text is compared with the number 3 by implicit conversion.
        If MDIParent1.NivelAcceso.Text = 3 Then
            CheckBox2.Checked = False
            CheckBox3.Checked = False
            CheckBox3.Enabled = False
            Button12.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each call binds a new table, so rows from an earlier search are replaced, not added to; the
    ''' SQL text runs as given.
    ''' </summary>
    Public Sub Llenar(ByVal SQLString As String)
        Dim myDataSet As New DataSet
        Dim myCommand As New OleDbDataAdapter(SQLString, Conn)
        myDataSet.Tables.Add("Tabla")
        myCommand.Fill(myDataSet.Tables("Tabla"))
        DataGridView1.DataSource = myDataSet.Tables("Tabla")
        DataGridView1.AutoResizeColumns()
    End Sub

    Public Sub Llenar2(ByVal SQLString As String)
        Dim myDataSet As New DataSet
        Dim myCommand As New OleDbDataAdapter(SQLString, Conn)
        myDataSet.Tables.Add("Tabla")
        myCommand.Fill(myDataSet.Tables("Tabla"))
        DataGridView2.DataSource = myDataSet.Tables("Tabla")
        DataGridView2.AutoResizeColumns()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With no box checked the query would end in a bare "where", so the search stops here.
        If CheckBox1.Checked = False And CheckBox2.Checked = False And CheckBox3.Checked = False Then Exit Sub
        SQL = "Select * from CVentas where "
        If CheckBox1.Checked = True Then
            ' The backslashes keep the slashes literal in any culture, giving an Access
            ' #month/day/year# literal; both bounds are inclusive.
            SQL = SQL + "ventas.Fecha >= #" + Format(DateTimePicker1.Value, "MM\/dd\/yyyy") + "# and ventas.Fecha <= #" + Format(DateTimePicker2.Value, "MM\/dd\/yyyy") + "#"
        End If
        If CheckBox2.Checked = True Then
            ' " and " goes in only after an earlier clause, so the WHERE never starts with it.
            If CheckBox1.Checked = True Then SQL = SQL + " and "
            ' Quotes in the typed value are doubled so the string literal stays closed; no
            ' wildcards are added, so like matches the whole value unless the user types them.
            SQL = SQL + Campo1.Text + " like '" + Replace(Dato1.Text, "'", "''") + "' "
        End If
        If CheckBox3.Checked = True Then
            If CheckBox1.Checked = True Or CheckBox2.Checked = True Then SQL = SQL + " and "
            SQL = SQL + Campo2.Text + " like '" + Replace(Dato2.Text, "'", "''") + "' "
        End If
        SQL = SQL + " Order by IdVenta"
        ' The grid is unbound and emptied first so columns of an earlier result do not stay beside
        ' the new ones.
        DataGridView1.DataSource = Nothing
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        Call Llenar(SQL)
        TxtCant.Text = DataGridView1.Rows.Count
        Dim Cant As Integer = 0
        Dim CantVentas As Integer
        Dim Venta As Double, VentaAnterior As String = "NO"
        Dim Totales(3) As Double
        Dim TotalVenta As Double = 0
        Dim SubtotalProducto As Double
        If DataGridView1.Rows.Count > 0 Then
            For i = 0 To DataGridView1.Rows.Count - 1
                ' Val turns a non-numeric quantity into 0 instead of failing.
                Cant = Cant + Val(DataGridView1(6, i).Value.ToString)

                ' The line price is adjusted in a fixed order: minus a percent, plus a percent,
                ' minus an amount, plus an amount. For example 100 with 10 and 20 percent and 8
                ' and 5 becomes 90, 108, 100, then 105.
                SubtotalProducto = Val(DataGridView1(10, i).Value.ToString)
                If DataGridView1(12, i).Value.ToString <> "0" Then
                    SubtotalProducto = SubtotalProducto - (SubtotalProducto * DataGridView1(12, i).Value.ToString / 100)
                End If
                If DataGridView1(13, i).Value.ToString <> "0" Then
                    SubtotalProducto = SubtotalProducto + (SubtotalProducto * DataGridView1(13, i).Value.ToString / 100)
                End If
                If DataGridView1(14, i).Value.ToString <> "0" Then
                    SubtotalProducto = SubtotalProducto - DataGridView1(14, i).Value.ToString
                End If
                If DataGridView1(15, i).Value.ToString <> "0" Then
                    SubtotalProducto = SubtotalProducto + DataGridView1(15, i).Value.ToString
                End If

                TotalVenta = TotalVenta + (SubtotalProducto * Val(DataGridView1(6, i).Value.ToString))

                ' The string cell values here are turned into numbers by implicit conversion.
                SubtotalProducto = SubtotalProducto - DataGridView1(24, i).Value.ToString
                SubtotalProducto = SubtotalProducto * DataGridView1(6, i).Value.ToString
                Venta = Venta + SubtotalProducto
                ' Rows of one sale sit next to each other because of the Order by IdVenta, so
                ' these totals are added once per sale and not once per line.
                ' VentaAnterior starts as "NO" so that the first row always counts.
                If VentaAnterior <> DataGridView1(0, i).Value.ToString Then
                    CantVentas = CantVentas + 1
                    Totales(1) = Totales(1) + DataGridView1(17, i).Value.ToString
                    Totales(2) = Totales(2) + DataGridView1(19, i).Value.ToString
                    Totales(3) = Totales(3) + DataGridView1(18, i).Value.ToString
                End If
                VentaAnterior = DataGridView1(0, i).Value.ToString
            Next
        End If
        ' The amount shown is the sum of columns 17, 18 and 19, taken once for each sale.
        Totales(0) = Totales(1) + Totales(2) + Totales(3)
        TxtCantProd.Text = Cant
        TxtImpVend.Text = "$" + FormatNumber(Totales(0), 2)
        ' This is the average per unit sold. For example, 300 over 4 units shows $75.00; with no
        ' units it shows $0.00.
        TxtPromVen.Text = "$" + FormatNumber(If(Cant = 0, 0, Totales(0) / Cant), 2)
    End Sub

    ''' <summary>
    ''' Campo2 and Dato2 can only be edited while their filter is checked.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            Campo2.Enabled = True
            Dato2.Enabled = True
        Else
            Campo2.Enabled = False
            Dato2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Closing the form drops the grid contents, but the values Load copied into the shared
    ''' variables stay set.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Me.Close()
    End Sub

End Class
