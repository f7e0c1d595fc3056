' Adds a product to the productos table. The save handler looks up both the product code and the
' barcode, and inserts only when both are filled in and neither is already in use. Before calling
' Conectarse, it writes the insert statement into the shared SQL variable. The load handler sets
' the stock-control choice to "SI" by default.
Imports System.Data.OleDb

Public Class IngProducto
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim resp As String = MsgBox("Esta seguro que quiere cancelar?", MsgBoxStyle.YesNo, "Cancelar Ingreso")
        ' Only a Yes answer closes the form; No leaves the entered data in place.
        If resp = vbYes Then
            Me.Close()

        End If
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' This becomes True if either lookup finds a row, whether by product code or by barcode.
        Dim Hay_Codigo = False
        Dim C = New DataSet
        Dim D As New OleDbDataAdapter("Select * from productos where IdProducto like ?", Conn)
        D.SelectCommand.Parameters.AddWithValue("?", Me.TxtCodigo.Text)

        C.Tables.Add("Tabla")
        D.Fill(C.Tables("Tabla"))


        If C.Tables("Tabla").Rows.Count > 0 Then
            Hay_Codigo = True
        End If

        Dim C2 = New DataSet
        Dim D2 As New OleDbDataAdapter("Select * from productos where codigobarras like ?", Conn)
        D2.SelectCommand.Parameters.AddWithValue("?", Me.TxtCodBarras.Text)

        C2.Tables.Add("Tabla")
        D2.Fill(C2.Tables("Tabla"))


        If C2.Tables("Tabla").Rows.Count > 0 Then
            Hay_Codigo = True
        End If

        ' Any other case shows the same error, for example a new code paired with a barcode that
        ' is already used.
        If Hay_Codigo = False And Me.TxtCodigo.Text <> "" And Me.TxtCodBarras.Text <> "" Then

            ' Blank fields are set to "0" in the text boxes themselves, so the saved value also
            ' appears on screen.
            If Me.TxtStock.Text = "" Then
                Me.TxtStock.Text = "0"
            End If
            If Me.TxtPrecioPublico.Text = "" Then
                Me.TxtPrecioPublico.Text = "0"
            End If
            If Me.TxtPrecioProfesional.Text = "" Then
                Me.TxtPrecioProfesional.Text = "0"
            End If
            If Me.TxtPrecioSH.Text = "" Then
                Me.TxtPrecioSH.Text = "0"
            End If

            SQL = "Insert into Productos (IdProducto, CodigoBarras, Descripcion, PrecioPublico, PrecioProfesional, PrecioRalvaTix, CantStock, ControlaStock) "
            ' Each value is quoted as text and has its single quotes doubled, so O'Neil becomes
            ' 'O''Neil'. TxtPrecioSH fills PrecioRalvaTix and ComboBox1 fills ControlaStock.
            SQL = SQL + "values ('" + Replace(Me.TxtCodigo.Text, "'", "''") + "','" + Replace(Me.TxtCodBarras.Text, "'", "''") + "','" + Replace(Me.TxtDescrip.Text, "'", "''") + "','" + Replace(Me.TxtPrecioPublico.Text, "'", "''") + "','" + Replace(Me.TxtPrecioProfesional.Text, "'", "''") + "','" + Replace(Me.TxtPrecioSH.Text, "'", "''") + "','" + Replace(Me.TxtStock.Text, "'", "''") + "','" + Replace(Me.ComboBox1.Text, "'", "''") + "')"

            ' The success message and close follow without checking any result from this call.
            Call Conectarse()
            MsgBox("Se Ingreso Correctamente")
            Me.Close()
        Else
            MsgBox("Se a encontrado un error, verifique codigo de producto y de barras")
        End If

    End Sub

    Private Sub IngProducto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ComboBox1.Text = "SI"
    End Sub
End Class
