Imports System.Data.OleDb
Imports FiscalNET
Imports System.Threading






Public Class LoginForm1
    ''' <summary>
    ''' Holds Parametros.Web as read in the Load handler; it is passed to MDIParent1, and login
    ''' registration through the API is skipped when it is "" or "NO". An unset value compares equal
    ''' to "" in VB, so registration is also skipped when Parametros has no row.
    ''' </summary>
    Dim Web As String
    ''' <summary>
    ''' Becomes True in the Load handler only when paralelo.txt holds a non-empty database name.
    ''' </summary>
    Dim Paralelo As Boolean


    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up the user in the database behind Conn with a parameterized query and checks the
    ''' typed password against the Contraseña column of the first matching row. An unknown user and
    ''' a wrong password give the same message.
    ''' </summary>
    Private Async Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click

        Dim Da As OleDb.OleDbDataAdapter
        Dim Ds As DataSet

        Da = New OleDb.OleDbDataAdapter("Select * from Usuarios where Usuario = ?", Funcionesbd.Conn)
        Da.SelectCommand.Parameters.AddWithValue("@Usuario", Me.UsernameTextBox.Text)
        Ds = New DataSet
        Ds.Tables.Add("Tabla")
        Da.Fill(Ds.Tables("Tabla"))

        If Ds.Tables("Tabla").Rows.Count > 0 Then

            ' A username of "Stock" is refused here even when its password matches.
            If Me.PasswordTextBox.Text = Ds.Tables("Tabla").Rows(0).Item("Contraseña").ToString And Me.UsernameTextBox.Text <> "Stock" Then

                MDIParent1.Show()

                MDIParent1.Usuario.Text = Ds.Tables("Tabla").Rows(0).Item("Usuario").ToString
                MDIParent1.NivelAcceso.Text = Ds.Tables("Tabla").Rows(0).Item("Perfil").ToString
                MDIParent1.Licencia.Text = Me.Label1.Text
                MDIParent1.Web = Web

                ' In parallel mode the user came from the Conn database, but the fiscal name comes
                ' from Parametros in the Conn2 database, which is the config.txt or default one.
                If Paralelo Then
                    Dim Ds2 As New DataSet
                    Dim Da2 As OleDbDataAdapter = New OleDb.OleDbDataAdapter("Select * from Parametros", Funcionesbd.Conn2)
                    Ds2.Tables.Add("Tabla")
                    Da2.Fill(Ds2.Tables("Tabla"))

                    MDIParent1.Usuario.Text = Ds.Tables("Tabla").Rows(0).Item("Usuario").ToString + "          Nombre Fiscal: " + Ds2.Tables("Tabla").Rows(0).Item("Nombre").ToString

                End If

                ' Registrar ingreso exitoso
                If Web <> "" And Web <> "NO" Then
                    ' The form closes only after this call returns.
                    Await DratezoApiClient.RegistrarControlUsuarioAsync(Web, Ds.Tables("Tabla").Rows(0).Item("Usuario").ToString, Ds.Tables("Tabla").Rows(0).Item("Perfil").ToString, "INGRESO")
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
    ''' The order matters here: Conn2, Paralelo and Conn must be set before any query runs, and the
    ''' login handler relies on all three.
    ''' </summary>
    Private Async Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Verificar config.txt en el directorio de la aplicación
        Dim rutaConfig As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "config.txt")
        Dim nombreBD As String = ""
        Dim NombreModelo As String = ""
        If System.IO.File.Exists(rutaConfig) Then
            nombreBD = System.IO.File.ReadAllText(rutaConfig).Trim()
        Else
            nombreBD = "Datos.accdb"
        End If
        ' Conn2 always opens the database named in config.txt, or Datos.accdb when that file is
        ' absent, whether or not parallel mode is on.
        Funcionesbd.Conn2 = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & nombreBD & ";Jet OLEDB:Database Password=<DB_PASSWORD>")


        'ANALISIS PARALELO
        Dim rutaparalelo As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "paralelo.txt")

        Paralelo = False

        If System.IO.File.Exists(rutaparalelo) Then
            NombreModelo = System.IO.File.ReadAllText(rutaparalelo).Trim()
            If NombreModelo <> "" Then
                Paralelo = True
                ' For example, if paralelo.txt contains "Modelo.accdb", Conn opens that file while
                ' Conn2 keeps the config.txt database. Without paralelo.txt, both connections name
                ' the same file.
                nombreBD = NombreModelo
            End If
        End If

        MDIParent1.Paralelo = Paralelo
        'FIN ANALISIS PARALELO
        Funcionesbd.Conn = New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & nombreBD & ";Jet OLEDB:Database Password=<DB_PASSWORD>")

        ' Sets the short date pattern to dd/MM/yyyy for this thread only.
        Dim ci As New System.Globalization.CultureInfo("es-ES")
        ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        System.Threading.Thread.CurrentThread.CurrentCulture = ci

        ' The local license check runs only when this file exists; otherwise the form closes after
        ' the message.
        If IO.File.Exists("C:\gs32.dll") = True Then

            Dim Da As OleDb.OleDbDataAdapter
            Dim Ds As DataSet

            Da = New OleDb.OleDbDataAdapter("Select licencia, activo, Web from Parametros", Funcionesbd.Conn)
            Ds = New DataSet
            Ds.Tables.Add("Tabla")
            Da.Fill(Ds.Tables("Tabla"))

            ' Only the first Parametros row is read. Label1 and Web stay unchanged if the table is
            ' empty.
            If Ds.Tables("Tabla").Rows.Count > 0 Then
                Me.Label1.Text = Ds.Tables("Tabla").Rows(0).Item("Licencia").ToString

                Web = Ds.Tables("Tabla").Rows(0).Item("Web").ToString

                ' Only the exact text "NO" in Activo closes the form; any other value lets the
                ' login go on.
                If Ds.Tables("Tabla").Rows(0).Item("Activo").ToString = "NO" Then
                    MsgBox("Error de licencia consulte al administrador")
                    Me.Close()
                End If

            End If

        Else
            MsgBox("Error de licencia consulte al administrador")
            Me.Close()
        End If

#Region "Verificación de licencia con API Web"
        ' Verificar licencia con API web
        Dim resultadoSesion As ResultadoApi = Await DratezoApiClient.IniciarSesionAsync("Sistema", "<API_PASSWORD>")

        ' Si la API no está disponible, continuar con licencia local
        Dim resultadoLicencia = Await DratezoApiClient.VerificarLicenciaAsync(Me.Label1.Text)

        ' When the API cannot be reached, only a warning is shown and the local license result
        ' stands.
        If Not resultadoLicencia.Exitoso Then
            MessageBox.Show($"Advertencia: {resultadoLicencia.Mensaje}", "Sin Conexión", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else

            ' The local Activo flag is set to "NO" only when the API answered and reported the
            ' license missing or inactive. The statement is built in Funcionesbd.SQL before
            ' Conectarse2 is called.
            If resultadoLicencia.Existe = False Or resultadoLicencia.EstaActiva = False Then
                MsgBox("Error de licencia. Consultar Administrador")
                Funcionesbd.SQL = "UPDATE Parametros SET "
                Funcionesbd.SQL = Funcionesbd.SQL & "Activo = 'NO'"
                Funcionesbd.Conectarse2()
                Me.Close()

            End If

        End If


#End Region

    End Sub

End Class
