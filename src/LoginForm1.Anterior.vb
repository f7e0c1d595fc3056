Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Public Class LoginForm1
    Dim Web As String
    ''' <summary>
    ''' Logs in only when a Usuarios row matches the typed name and its Contraseña equals the typed
    ''' password exactly; only the first matching row is used, and the user "Stock" is always
    ''' refused here, since MDIParent1 keeps that row's password for the stock-intake dialog.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' OleDb binds "?" placeholders by position, so the name "@Usuario" given below has no
        ' effect on the binding.
        Dim AdaptadorUsuarios As New Data.OleDb.OleDbDataAdapter("Select * from Usuarios where Usuario = ?", Conn)
        AdaptadorUsuarios.SelectCommand.Parameters.AddWithValue("@Usuario", UsernameTextBox.Text)
        Dim DSUsuarios As New DataSet
        DSUsuarios.Tables.Add("Tabla")
        AdaptadorUsuarios.Fill(DSUsuarios.Tables("Tabla"))
        If DSUsuarios.Tables("Tabla").Rows.Count > 0 Then
            If PasswordTextBox.Text = DSUsuarios.Tables("Tabla").Rows(0)("Contraseña").ToString And UsernameTextBox.Text <> "Stock" Then
                MDIParent1.Show()
                MDIParent1.Usuario.Text = DSUsuarios.Tables("Tabla").Rows(0)("Usuario").ToString
                MDIParent1.NivelAcceso.Text = DSUsuarios.Tables("Tabla").Rows(0)("Perfil").ToString
                ' Label1 holds the licence name that LoginForm1_Load read from Parametros.
                MDIParent1.Licencia.Text = Label1.Text
                MDIParent1.Web = Web
                ' A Web value of "" or "NO" turns login logging off; any other value is the suffix
                ' of the table name, so a Web of "1" writes to controlusuarios1.
                If Web <> "" And Web <> "NO" Then
                    SQL = "Insert into controlusuarios" + Web + " (Usuario, Perfil, Fecha, Hora, Tipo) "
                    ' Fecha uses the day-first short date pattern that LoginForm1_Load set on the
                    ' thread culture.
                    SQL = SQL + "values ('" + MySqlHelper.EscapeString(DSUsuarios.Tables("Tabla").Rows(0)("Usuario").ToString) + "','" + MySqlHelper.EscapeString(DSUsuarios.Tables("Tabla").Rows(0)("Perfil").ToString) + "','" + Date.Now.ToShortDateString + "','" + TimeString + "','INGRESO')"
                    SaveData(SQL)
                End If

                Me.Close()
            Else
                MsgBox("Error en la contraseña o usuario")
            End If

        Else
            MsgBox("Error en la contraseña o usuario")
        End If
    End Sub

    ''' <summary>
    ''' Runs one statement on its own MySQL connection, which Using disposes; On Error Resume Next
    ''' means a failure here never stops the login that called it.
    ''' </summary>
    Public Sub SaveData(ByVal Cadena As String)
        On Error Resume Next
        Using ConexionMySQL As New MySqlConnection(ConexionCadena)
            Dim Comando As New MySqlCommand(Cadena, ConexionMySQL)
            Comando.Connection.Open()
            Comando.ExecuteNonQuery()
        End Using
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters: the Access connection in Conn must exist before Parametros is read and before
    ''' OK_Click runs.
    ''' </summary>
    Private Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' config.txt, when present, holds the path of the Access database, trimmed of surrounding
        ' whitespace.
        Dim ruta As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.txt")
        Dim fileNamed As String = ""
        If File.Exists(ruta) Then
            fileNamed = File.ReadAllText(ruta).Trim()
        Else
            fileNamed = "Datos.accdb"
        End If

        Conn = New System.Data.OleDb.OleDbConnection(String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};Jet OLEDB:Database Password=<database-password>", fileNamed))
        Dim cultura As New System.Globalization.CultureInfo("es-ES")
        cultura.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture = cultura
        ' Parametros is read only when this file exists; otherwise the form is closed.
        If File.Exists("C:\gs32.dll") Then
            Dim AdaptadorParametros As New Data.OleDb.OleDbDataAdapter("Select licencia, activo, Web from Parametros", Conn)
            Dim DSParametros As New DataSet
            DSParametros.Tables.Add("Tabla")
            AdaptadorParametros.Fill(DSParametros.Tables("Tabla"))
            If DSParametros.Tables("Tabla").Rows.Count > 0 Then
                Label1.Text = DSParametros.Tables("Tabla").Rows(0)("Licencia").ToString
                Web = DSParametros.Tables("Tabla").Rows(0)("Web").ToString
                If DSParametros.Tables("Tabla").Rows(0)("Activo").ToString = "NO" Then
                    MsgBox("Error de licencia consulte al administrador")
                    ' Me.Close does not end this method, so the remote check below still runs.
                    Me.Close()
                End If
            End If
        Else
            MsgBox("Error de licencia consulte al administrador")
            Me.Close()
        End If
        ' From here on, any error (for example, an unreachable MySQL server) jumps to L0, and the
        ' form stays open.
        On Error GoTo L0
        AbrirConexion()
        ' The licence name is used as a LIKE pattern, so % or _ in it act as wildcards.
        Comando = New MySqlCommand("Select * from licencias where nombre like @nombre", ConexionMySQL)
        Comando.Parameters.AddWithValue("@nombre", Label1.Text)
        adaptador = New MySqlDataAdapter(Comando)
        Dim DS As New DataSet
        DS.Tables.Add("Tabla")
        adaptador.Fill(DS.Tables("Tabla"))
        If DS.Tables("Tabla").Rows.Count > 0 Then
            If DS.Tables("Tabla").Rows(0)("Activo").ToString = "NO" Then
                MsgBox("Error de licencia. Consultar Administrador")
                ' The update has no WHERE clause, so it marks every Parametros row inactive, which
                ' blocks the local check on later starts.
                SQL = "UPDATE Parametros SET "
                SQL = SQL + "Activo = 'NO'"
                Conectarse()
                Me.Close()
            End If
        Else
            MsgBox("Error de licencia. Consultar Administrador")
            Me.Close()
        End If

L0:
    End Sub
End Class
