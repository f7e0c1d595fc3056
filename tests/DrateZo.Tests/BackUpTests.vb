Imports System.Globalization
Imports System.Threading

''' <summary>GoogleDrive ("Generar BackUp"): the database file goes up to the drive (here a folder) and its date is recorded.</summary>
Public Class BackUpTests

    ''' <summary>
    ''' Opens the backup form from the main window's menu on a fresh database copied beside the
    ''' program, then checks a failed upload before a successful one, with a temporary folder
    ''' serving as the drive.
    ''' </summary>
    <Fact>
    Public Sub GenerarBackUp_MuestraElUltimoSubeLaBaseYAnotaElDia()
        Ui.Ejecutar(Sub()
                        ' The GUID gives each run its own folder path, which nothing has created
                        ' yet; the first upload is made to fail by putting a file at exactly this
                        ' path.
                        Dim Carpeta = Path.Combine(Path.GetTempPath(), "dratezo-drive-" & Guid.NewGuid().ToString("N"))
                        Global.DrateZo.My.MySettings.Default("GoogleDriveCarpeta") = Carpeta
                        ' The form backs up Datos.accdb beside the program, the file a login opens by default.
                        Dim Archivo = Path.Combine(Application.StartupPath, "Datos.accdb")
                        ' Base.Nueva's database overwrites any Datos.accdb already there, and its
                        ' seeded BackUp value is what the label and the failed upload are checked
                        ' against.
                        File.Copy(Base.Nueva("UPDATE Parametros SET BackUp = '01/05/2025';"), Archivo, True)
                        Try
                            Funcionesbd.Conn = Base.Conexion(Archivo)
                            Funcionesbd.Conn2 = Base.Conexion(Archivo)
                            ' A dd/MM/yyyy short date pattern makes the date the form records
                            ' comparable with Date.Today formatted the same way.
                            Dim ci As New CultureInfo("es-ES")
                            ci.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
                            Thread.CurrentThread.CurrentCulture = ci
                            ' The main window's user, level and licence fields are filled as a
                            ' login would leave them before the menu is used.
                            Dim Principal = Global.DrateZo.My.MyProject.Forms.MDIParent1
                            Principal.Usuario.Text = "ana"
                            Principal.NivelAcceso.Text = "1"
                            Principal.Licencia.Text = "Tienda Uno"
                            Principal.Show()
                            ' Read before any click so the uploaded file can be compared byte for
                            ' byte with the database as it stood.
                            Dim Antes = File.ReadAllBytes(Archivo)

                            Principal.GoogleDriveToolStripMenuItem.PerformClick()
                            Dim F = Global.DrateZo.My.MyProject.Forms.GoogleDrive
                            Assert.Equal("Ultimo BackUp generado el: 01/05/2025", F.Label1.Text)
                            ' A failed upload (the drive's folder can't be made: a file stands there) records nothing.
                            File.WriteAllText(Carpeta, "")
                            F.Button1.PerformClick()
                            Assert.StartsWith("No se pudo realizar el backup: ", Assert.Single(Vistos))
                            Assert.Equal("01/05/2025", Base.Valor(Archivo, "SELECT BackUp FROM Parametros"))
                            ' Even after the failure the wait cursor must be gone and the form
                            ' must stay open, so the user can retry.
                            Assert.Equal(Cursors.Default, F.Cursor)
                            Assert.True(F.Visible)
                            File.Delete(Carpeta)
                            ' Cleared so that the success message is the only one checked next.
                            Vistos.Clear()
                            F.Button1.PerformClick()

                            ' Exactly one file must reach the folder, and its name is the id the
                            ' message reports.
                            Dim Subido = Assert.Single(Directory.GetFiles(Carpeta))
                            Assert.Equal(Antes, File.ReadAllBytes(Subido))
                            Assert.Equal({"Se realizó el backup id nro: " & Path.GetFileName(Subido)}, Vistos)
                            Assert.Equal(Date.Today.ToString("dd/MM/yyyy"), Base.Valor(Archivo, "SELECT BackUp FROM Parametros"))
                            Assert.False(F.Visible)
                        Finally
                            ' Runs even when an assertion fails, so the database and the folder
                            ' don't outlive the test.
                            File.Delete(Archivo)
                            If Directory.Exists(Carpeta) Then Directory.Delete(Carpeta, True)
                        End Try
                    End Sub)
    End Sub
End Class
