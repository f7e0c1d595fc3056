' Runs the cash-register screen: it lists the open cash movements (rows whose Cierre is 'NO'),
' totals them by payment type, and records manual cash income and withdrawals. Llenar binds a
' query result to the main grid, and Calcular recomputes the totals labels and the IMP array. Load
' and each activation both run Llenar, AutoResizeColumns and Calcular in that order. The entry
' panel opened by Button1 or Button2 sets LblTipo, which Button11 reads to decide which column
' receives the amount.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Net.Sockets

Partial Public Class Caja
    Inherits System.Windows.Forms.Form

    Private Sub Caja_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Conexion con la tabla Parametros
        Dim Ds5 As New DataSet
        ' Only row 0 of Parametros is read, so the table must hold at least one row or the lookups
        ' below fail.
        Dim Da5 As New OleDbDataAdapter("Select * from Parametros", Funcionesbd.Conn)

        Ds5.Tables.Add("Tabla")
        Da5.Fill(Ds5.Tables("Tabla"))
        'Obtener Variables con datos de la impresora fiscal
        strTipoImpresora = Ds5.Tables("Tabla").Rows(0).Item("Impresora").ToString
        strImpresora = Ds5.Tables("Tabla").Rows(0).Item("IP").ToString
        TipoAfip = Ds5.Tables("Tabla").Rows(0).Item("Velocidad").ToString
        ' DatosFiscales is filled from index 1 to 9, and index 0 is not set here.
        DatosFiscales(1) = Ds5.Tables("Tabla").Rows(0).Item("Cuit").ToString
        DatosFiscales(2) = Ds5.Tables("Tabla").Rows(0).Item("Ralvatix").ToString
        DatosFiscales(3) = Ds5.Tables("Tabla").Rows(0).Item("Nombre").ToString
        DatosFiscales(4) = Ds5.Tables("Tabla").Rows(0).Item("Dir1").ToString
        DatosFiscales(5) = Ds5.Tables("Tabla").Rows(0).Item("Dir2").ToString
        DatosFiscales(6) = Ds5.Tables("Tabla").Rows(0).Item("IIBB").ToString
        DatosFiscales(7) = Ds5.Tables("Tabla").Rows(0).Item("InicioAct").ToString
        DatosFiscales(8) = Ds5.Tables("Tabla").Rows(0).Item("Puerto").ToString
        DatosFiscales(9) = Ds5.Tables("Tabla").Rows(0).Item("QR").ToString


        Llenar("Select * from Caja where Cierre like 'NO'")
        DataGridView1.AutoResizeColumns()
        Calcular()
        DataGridView1.Select()

    End Sub
    ''' <summary>
    ''' Re-running the load steps on each activation picks up movements saved in other windows while
    ''' this form was in the background.
    ''' </summary>
    Private Sub Caja_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Llenar("Select * from Caja where Cierre like 'NO'")
        DataGridView1.AutoResizeColumns()
        Calcular()
        DataGridView1.Select()
    End Sub
    ''' <summary>
    ''' A new DataSet is built on each call, so the grid is rebound to fresh data rather than having
    ''' rows appended.
    ''' </summary>
    Sub Llenar(ByVal SQLString As String)
        Dim Ds As New DataSet
        Dim Da As New OleDbDataAdapter(SQLString, Funcionesbd.Conn)
        Ds.Tables.Add("Tabla")
        Da.Fill(Ds.Tables("Tabla"))
        ' The shared connection is closed after each fill, so later queries on Funcionesbd.Conn
        ' find it closed.
        Funcionesbd.Conn.Close()
        DataGridView1.DataSource = Ds.Tables("Tabla")
    End Sub
    ''' <summary>
    ''' Same steps as Llenar, but the result goes to DataGridView3.
    ''' </summary>
    Sub Llenar2(ByVal SQLString As String)
        Dim Ds As New DataSet
        Dim Da As New OleDbDataAdapter(SQLString, Funcionesbd.Conn)
        Ds.Tables.Add("Tabla")
        Da.Fill(Ds.Tables("Tabla"))
        Funcionesbd.Conn.Close()
        DataGridView3.DataSource = Ds.Tables("Tabla")
        DataGridView3.AutoResizeColumns()
    End Sub
    Sub Calcular()

        'CALCULO DE TOTAL EN CAJA
        Dim DsCaja As New DataSet
        ' This query has no Cierre filter, so the cash balance covers every Efectivo movement,
        ' both closed and open.
        Dim DaCaja As New OleDbDataAdapter("Select ingreso,egreso from caja where TipoCaja = 'Efectivo'", Funcionesbd.Conn)

        DsCaja.Tables.Add("Tabla")
        DaCaja.Fill(DsCaja.Tables("Tabla"))
        Funcionesbd.Conn.Close()

        Dim EfectivoCC As Double
        EfectivoCC = 0
        For i As Integer = 0 To DsCaja.Tables("Tabla").Rows.Count - 1
            ' The cell text is converted back to Double by implicit conversion. For example, an
            ' Efectivo row with Ingreso 100 and one with Egreso 30 give 70.
            EfectivoCC = EfectivoCC + DsCaja.Tables("Tabla").Rows(i).Item("Ingreso").ToString
            EfectivoCC = EfectivoCC - DsCaja.Tables("Tabla").Rows(i).Item("Egreso").ToString
        Next

        'CALCULO DE IMPORTES VENDIDOS POR CADA TIPO DE PAGO

        Dim Acumuladores(3) As Double

        Dim Ds As New DataSet
        Dim Da As New OleDbDataAdapter("Select ingreso,egreso,TipoCaja from caja where Cierre = 'NO'", Funcionesbd.Conn)

        Ds.Tables.Add("Tabla")
        Da.Fill(Ds.Tables("Tabla"))
        Funcionesbd.Conn.Close()

        For i As Integer = 0 To Ds.Tables("Tabla").Rows.Count - 1
            If Ds.Tables("Tabla").Rows(i).Item("TipoCaja").ToString = "Efectivo" Then
                ' Only Ingreso is summed per type, so withdrawals do not lower these sales
                ' figures. Rows with any other TipoCaja are ignored.
                Acumuladores(1) = Acumuladores(1) + Ds.Tables("Tabla").Rows(i).Item("Ingreso").ToString
            ElseIf Ds.Tables("Tabla").Rows(i).Item("TipoCaja").ToString = "Tarjeta" Then
                Acumuladores(2) = Acumuladores(2) + Ds.Tables("Tabla").Rows(i).Item("Ingreso").ToString
            ElseIf Ds.Tables("Tabla").Rows(i).Item("TipoCaja").ToString = "MercadoPago" Then
                Acumuladores(3) = Acumuladores(3) + Ds.Tables("Tabla").Rows(i).Item("Ingreso").ToString
            End If
        Next

        ' Only the cash balance passes 2 as the digit count, and the other three use
        ' FormatNumber's default.
        EfectCaja.Text = "$ " + FormatNumber(EfectivoCC, 2)
        Efectivo.Text = "$ " + FormatNumber(Acumuladores(1))
        Tarjeta.Text = "$ " + FormatNumber(Acumuladores(2))
        MercadoPago.Text = "$ " + FormatNumber(Acumuladores(3))

        ' The totals are stored in IMP in this order: cash balance, then cash, card and
        ' MercadoPago sales.
        IMP(0) = EfectivoCC
        IMP(1) = Acumuladores(1)
        IMP(2) = Acumuladores(2)
        IMP(3) = Acumuladores(3)

    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Close()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Llenar("Select * from Caja where Cierre like 'NO'")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Llenar("Select * from Caja where Cierre like 'NO' and tipocaja = 'Efectivo'")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Llenar("Select * from Caja where Cierre like 'NO' and tipocaja = 'Tarjeta'")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Llenar("Select * from Caja where Cierre like 'NO' and tipocaja = 'MercadoPago'")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Lists only the open rows that are withdrawals.
        Llenar("Select * from Caja where Cierre like 'NO' and egreso > 0")
        DataGridView1.AutoResizeColumns()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GroupBox5.Location = New Point(12, 93)
        GroupBox5.Visible = True
        ' LblTipo is the flag Button11 checks, and "INGRESO" sends the amount to the Ingreso
        ' column.
        LblTipo.Text = "INGRESO"
        TipoCaja.Text = "Efectivo"
        TxtDescrip.Select()
        TxtDescrip.Text = ""
        TxtImporte.Text = ""
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        GroupBox5.Visible = False
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        GroupBox5.Location = New Point(12, 93)
        GroupBox5.Visible = True
        ' Any value other than "INGRESO" makes Button11 write the amount into Egreso.
        LblTipo.Text = "EGRESO"
        TipoCaja.Text = "Efectivo"
        TxtDescrip.Select()
        TxtDescrip.Text = ""
        TxtImporte.Text = ""
    End Sub

    Private Sub TxtImporte_TextChanged(sender As Object, e As EventArgs) Handles TxtImporte.TextChanged
        If Not IsNumeric(TxtImporte.Text) And TxtImporte.Text <> "" Then
            MsgBox("Error solo acepta valores numéricos")
            ' Clearing the text raises TextChanged again, but the empty string passes the check,
            ' so the event does not loop.
            TxtImporte.Text = ""
        End If
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' If the user status label still shows its designer placeholder text, there is no user
        ' name to store, so nothing is saved.
        If MDIParent1.Usuario.Text = "ToolStripStatusLabel2" Then
            MsgBox("Error se cerró la pantalla principal debe reiniciar el sistema")
        Else
            ' The > 0 comparison is reached only after the description is non-empty and the amount
            ' is numeric, because AndAlso short-circuits.
            If TxtDescrip.Text <> "" And IsNumeric(TxtImporte.Text) AndAlso TxtImporte.Text > 0 Then
                If LblTipo.Text = "INGRESO" Then
                    Funcionesbd.SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                    ' IdVenta is '0' and Cierre is 'NO', so the row is not tied to a sale and
                    ' appears among the open movements. Single quotes in the text fields are
                    ' doubled to keep the SQL literal intact.
                    Funcionesbd.SQL = Funcionesbd.SQL & "values ('0','" & Date.Now.Date & "','" & TimeString & "','" & Replace(TxtDescrip.Text, "'", "''") & "','" & Replace(TipoCaja.Text, "'", "''") & "','" & TxtImporte.Text & "','0','NO','" & Replace(MDIParent1.Usuario.Text, "'", "''") & "')"
                Else
                    Funcionesbd.SQL = "Insert into Caja (IdVenta, Fecha, Hora, Descripcion, TipoCaja, Ingreso, Egreso, Cierre, Usuario) "
                    Funcionesbd.SQL = Funcionesbd.SQL & "values ('0','" & Date.Now.Date & "','" & TimeString & "','" & Replace(TxtDescrip.Text, "'", "''") & "','" & Replace(TipoCaja.Text, "'", "''") & "','0','" & TxtImporte.Text & "','NO','" & Replace(MDIParent1.Usuario.Text, "'", "''") & "')"
                End If

                ' Funcionesbd.SQL must be set before this call, because it is assigned just above
                ' for either branch.
                Funcionesbd.Conectarse()
                MsgBox("Se Guardó Correctamente")


                ' The totals are recomputed after the insert, so the labels and IMP include the
                ' new movement.
                Calcular()

                GroupBox5.Visible = False

            Else
                MsgBox("No puede dejar campos en blanco o el importe debe ser mayor a 0", , "Atención")
            End If
        End If
    End Sub
End Class
