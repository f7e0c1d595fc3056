' Backs up the application's Access database file to Google Drive and records the backup date.
' Clicking the button authorizes a Drive v2 service through the OAuth broker and uploads the file.
' The file is titled from MDIParent1.Licencia.Text and described with the current day, month and
' year. A successful upload shows the new file id, builds an UPDATE on Parametros, calls
' Conectarse2 and closes the form. On load the form appends the stored BackUp value to its label.
Imports System.IO
Imports Google.Apis.Drive.v2
Imports Google.Apis.Services
Imports Google.Apis.Drive.v2.Data
Imports System.Threading
Imports Google.Apis.Download
Imports Google.Apis.Upload
Imports Google.Apis.Auth.OAuth2
Public Class GoogleDrive
    ''' <summary>
    ''' Starts unauthorized; CreateService replaces it, and its ApplicationName shows which state it
    ''' is in.
    ''' </summary>
    Dim Service As New DriveService()
    Private Sub CreateService()
        Dim ClientId As String = "YOUR_CLIENT_ID.apps.googleusercontent.com"
        Dim ClientSecret As String = "YOUR_CLIENT_SECRET"
        ' Result blocks the UI thread until the user finishes authorization in the browser.
        Dim credential As UserCredential = GoogleWebAuthorizationBroker.AuthorizeAsync(New ClientSecrets() With {.ClientId = ClientId, .ClientSecret = ClientSecret}, {DriveService.Scope.Drive}, "user", CancellationToken.None).Result
        Service = New DriveService(New BaseClientService.Initializer() With {.HttpClientInitializer = credential, .ApplicationName = "Google Drive VB Dot Net"})
    End Sub
    Private Sub UploadFile(ByVal FilePath As String)
        Cursor = Cursors.WaitCursor
        ' A default DriveService lacks this name, so the service is rebuilt only if CreateService
        ' has not run.
        If Service.ApplicationName <> "Google Drive VB Dot Net" Then
            CreateService()
        End If
        Dim NewFile As New Google.Apis.Drive.v2.Data.File
        NewFile.Title = MDIParent1.Licencia.Text
        NewFile.Description = Date.Now.Day & " " & Date.Now.Month & " " & Date.Now.Year
        Dim stream As New IO.MemoryStream(System.IO.File.ReadAllBytes(FilePath))
        Dim updateRequest As FilesResource.InsertMediaUpload = Service.Files.Insert(NewFile, stream, NewFile.MimeType)
        ' Upload runs synchronously and reports failure through the returned progress status.
        Dim Progreso As IUploadProgress = updateRequest.Upload()
        If Progreso.Status <> UploadStatus.Completed Then
            Cursor = Cursors.Default
            MsgBox("No se pudo realizar el backup: " & Progreso.Exception.Message)
            Exit Sub
        End If
        Dim i As Google.Apis.Drive.v2.Data.File = updateRequest.ResponseBody
        Cursor = Cursors.Default
        MsgBox("Se realizó el backup id nro: " & i.Id)
        ' With no WHERE clause, the statement sets BackUp on every Parametros row.
        SQL = "UPDATE Parametros SET "
        SQL = SQL + "BackUp = '" & Date.Today.ToShortDateString & "'"
        Conectarse2()
        Close()
    End Sub

    Private Sub DownloadFile(ByVal url As String, ByVal DownloadDir As String)
        Cursor = Cursors.WaitCursor
        If Service.ApplicationName <> "Google Drive VB Dot Net" Then
            CreateService()
        End If
        Dim downloader As New MediaDownloader(Service)
        downloader.ChunkSize = 256 * 1024
        ' The name is appended directly, so DownloadDir needs a trailing separator; an existing
        ' file is overwritten.
        Dim fileName As String = DownloadDir & "NewDoc.txt"
        Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
            Dim task = downloader.DownloadAsync(url, fs)
            System.Threading.Thread.Sleep(1000)
            ' Keeps the stream open until the task ends, because Using would otherwise dispose it
            ' mid-download.
            Do While Not task.IsCompleted
            Loop
            If task.Status = TaskStatus.RanToCompletion Then
                MsgBox("Downloaded!")
            Else
                MsgBox("Not Downloaded :(")
            End If
        End Using
        Cursor = Cursors.Default
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Builds a fresh service on each click, so the check inside UploadFile always passes.
        CreateService()
        UploadFile(Application.StartupPath & "\Datos.accdb")

    End Sub

    Private Sub GoogleDrive_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Data As DataSet = New DataSet
        Dim da As New OleDb.OleDbDataAdapter("Select * from Parametros", Conn2)
        Data.Tables.Add("Tabla")
        da.Fill(Data.Tables("Tabla"))
        ' Only the first row is read; an empty table makes Rows(0) throw.
        Label1.Text += Data.Tables("Tabla").Rows(0)("BackUp").ToString
        Conn.Close()
    End Sub

  
End Class
