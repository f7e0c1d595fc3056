Imports System.Threading
Imports LicenciaApi

''' <summary>LoginForm1: the licence check at start, and the login behind it.</summary>
Public Class LoginTests
    Implements IDisposable

    ''' <summary>
    ''' Profile 3 belongs to the Stock user, who is refused even with the right password.
    ''' </summary>
    Const Usuarios = "INSERT INTO Usuarios (Usuario, Contraseña, Perfil) VALUES ('ana', 'clave1', '1'), ('Stock', 'st', '3');"
    ''' <summary>
    ''' Written per test next to the test assembly to point the login at a database, and deleted in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly Config As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.txt")
    ''' <summary>
    ''' When this file exists, the login also opens the database it names; see the Paralelo and
    ''' licence tests.
    ''' </summary>
    Private ReadOnly ArchivoParalelo As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "paralelo.txt")
    ''' <summary>
    ''' Only set by IniciarApi, which is why Dispose checks it for Nothing.
    ''' </summary>
    Private Api As Servidor

    Public Sub New()
        ' Nothing answers here unless a test starts the licence API stand-in.
        Global.DrateZo.My.MySettings.Default("DratezoApiUrl") = "http://127.0.0.1:1/"
    End Sub

    Private Sub IniciarApi()
        ' Random.Next excludes its upper bound, so the port falls between 20000 and 39999.
        Dim Puerto = New Random().Next(20000, 40000)
        Api = New Servidor("http://127.0.0.1:" & Puerto & "/", Path.GetTempFileName())
        Api.Iniciar()
        ' The URL is switched only after Iniciar, so the setting never points at a server that has
        ' not started.
        Global.DrateZo.My.MySettings.Default("DratezoApiUrl") = "http://127.0.0.1:" & Puerto & "/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Api IsNot Nothing Then Api.Detener()
        File.Delete(Config)
        File.Delete(ArchivoParalelo)
    End Sub

    Private Shared ReadOnly Property Principal As MDIParent1
        Get
            Return Global.DrateZo.My.MyProject.Forms.MDIParent1
        End Get
    End Property

    ''' <summary>
    ''' Reading Principal would create a default instance, so open windows are searched instead,
    ''' which leaves the check free of side effects.
    ''' </summary>
    Private Shared Function PrincipalAbierto() As Boolean
        Return Application.OpenForms.OfType(Of MDIParent1)().Any()
    End Function

    <Fact>
    Public Sub SinArchivoDeLicencia_AvisaYSeCierraSinAbrirElPrincipal()
        Ui.Ejecutar(Sub()
                        ' The config names a fresh database, and the test expects the licence
                        ' warning from it.
                        File.WriteAllText(Config, Base.Nueva())
                        Dim F = Global.DrateZo.My.MyProject.Forms.LoginForm1
                        F.Show()
                        ' The check runs after Show returns, so the test waits for the warning
                        ' instead of asserting at once.
                        Esperar(Function() Vistos.Any(Function(t) t.Contains("Advertencia")))
                        Assert.Contains("Error de licencia consulte al administrador", Vistos)
                        Assert.False(F.Visible)
                        Assert.False(PrincipalAbierto())
                    End Sub)
    End Sub

    <Fact>
    Public Sub LicenciaRechazadaPorLaApi_MarcaParametrosInactivoEnConn2()
        IniciarApi()
        Ui.Ejecutar(Sub()
                        Dim Archivo = Base.Nueva()
                        Dim Modelo = Base.Nueva()
                        File.WriteAllText(Config, Archivo)
                        File.WriteAllText(ArchivoParalelo, Modelo)
                        Global.DrateZo.My.MyProject.Forms.LoginForm1.Show()
                        Esperar(Function() Vistos.Contains("Error de licencia. Consultar Administrador"))
                        Assert.Equal("NO", Base.Valor(Archivo, "SELECT Activo FROM Parametros"))
                        Assert.Equal("SI", Base.Valor(Modelo, "SELECT Activo FROM Parametros"))
                    End Sub)
    End Sub

    <Fact>
    Public Sub UsuarioYContraseñaCorrectos_AbrenElPrincipalConUsuarioNivelYLicencia()
        Ui.Ejecutar(Sub()
                        Base.Preparar(Usuarios)
                        ' A new instance, not the My.Forms default, so each login starts from an
                        ' empty form.
                        Dim F As New LoginForm1
                        F.UsernameTextBox.Text = "ana"
                        F.PasswordTextBox.Text = "clave1"
                        ' Whatever Label1 shows is copied to the main window's Licencia label.
                        F.Label1.Text = "Tienda Uno"
                        ' Pulsar runs the form's private OK_Click handler by name.
                        Pulsar(F, "OK_Click")
                        Esperar(Function() PrincipalAbierto())
                        Assert.Equal("ana", Principal.Usuario.Text)
                        Assert.Equal("1", Principal.NivelAcceso.Text)
                        Assert.Equal("Tienda Uno", Principal.Licencia.Text)
                        Assert.Empty(Vistos)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ClaveErradaUsuarioDesconocidoOUsuarioStock_SonRechazados()
        Ui.Ejecutar(Sub()
                        Base.Preparar(Usuarios)
                        ' A wrong password, an unknown user, and the Stock profile with its
                        ' correct password all get the same message.
                        For Each Par In {({"ana", "otra"}), ({"nadie", "clave1"}), ({"Stock", "st"})}
                            ' Cleared on each pass so the wait and the assertion see only this
                            ' pair's message.
                            Vistos.Clear()
                            Dim F As New LoginForm1
                            F.UsernameTextBox.Text = Par(0)
                            F.PasswordTextBox.Text = Par(1)
                            Pulsar(F, "OK_Click")
                            Esperar(Function() Vistos.Count > 0)
                            Assert.Equal({"Error en la contraseña o usuario"}, Vistos)
                            Assert.False(PrincipalAbierto())
                        Next
                    End Sub)
    End Sub

    <Fact>
    Public Sub ConWeb_ElIngresoSeRegistraEnLaApi()
        IniciarApi()
        Ui.Ejecutar(Sub()
                        Base.Preparar(Usuarios)
                        Dim F As New LoginForm1
                        ' Campo writes the form's Web field, which the API log and Principal.Web
                        ' are expected to carry.
                        Campo(F, "Web", "tienda1")
                        F.UsernameTextBox.Text = "ana"
                        F.PasswordTextBox.Text = "clave1"
                        Pulsar(F, "OK_Click")
                        ' The registration happens after the click returns, so the test waits for
                        ' the API to record it.
                        Esperar(Function() Api.Registros.Count > 0)
                        Dim Registro = Api.Registros(0)
                        Assert.Equal("tienda1", CStr(Registro("web")))
                        Assert.Equal("ana", CStr(Registro("usuario")))
                        Assert.Equal("1", CStr(Registro("perfil")))
                        Assert.Equal("INGRESO", CStr(Registro("tipo")))
                        Assert.Equal("tienda1", Principal.Web)
                    End Sub)
    End Sub

    <Fact>
    Public Sub Paralelo_ConnUsaElModeloYElUsuarioMuestraElNombreFiscalDeConn2()
        Ui.Ejecutar(Sub()
                        ' The config database carries the fiscal name, while the parallel one
                        ' carries the users.
                        Dim Fiscal = Base.Nueva("UPDATE Parametros SET Nombre = 'Fiscal SA';")
                        Dim Modelo = Base.Nueva(Usuarios)
                        File.WriteAllText(Config, Fiscal)
                        File.WriteAllText(ArchivoParalelo, Modelo)
                        Dim F As New LoginForm1
                        ' Running Load with both files present shows a warning and sets
                        ' Principal.Paralelo.
                        Pulsar(F, "LoginForm1_Load")
                        Esperar(Function() Vistos.Any(Function(t) t.Contains("Advertencia")))
                        Assert.True(Principal.Paralelo)
                        F.UsernameTextBox.Text = "ana"
                        F.PasswordTextBox.Text = "clave1"
                        Pulsar(F, "OK_Click")
                        Esperar(Function() PrincipalAbierto())
                        ' The users come from the parallel database, but the fiscal name after the
                        ' padding comes from the config one.
                        Assert.Equal("ana          Nombre Fiscal: Fiscal SA", Principal.Usuario.Text)
                    End Sub)
    End Sub
End Class
