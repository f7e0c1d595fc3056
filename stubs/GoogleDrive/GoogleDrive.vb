' Stand-in for Google Drive API v2 and Google sign-in (Google.Apis.Drive.v2, Google.Apis.Auth,
' Google.Apis.Services, Google.Apis.Download), which are not served here and need a Google account.
' It is compiled into DrateZo.exe (see DrateZo.vbproj) and has only the types and members that
' src/GoogleDrive.vb uses. Sign-in asks nothing and hands back a credential at once.
' The "drive" is the local folder named by the setting GoogleDriveCarpeta (relative to the program's
' folder unless rooted): an upload copies the stream into a new file there, named by the new id that
' it returns (a failure is reported in the upload's progress, with no ResponseBody, as Google's
' library reports it); a download copies such a file (by id, or a path) into the stream.

Imports System.Collections.Generic
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks

Namespace Global.Google.Apis.Auth.OAuth2

    Public Class ClientSecrets
        Public Property ClientId As String
        Public Property ClientSecret As String
    End Class

    Public Class UserCredential
    End Class

    Public NotInheritable Class GoogleWebAuthorizationBroker
        ''' <summary>Signs the user in at once, with no browser and no Google account.</summary>
        Public Shared Function AuthorizeAsync(clientSecrets As ClientSecrets, scopes As IEnumerable(Of String), user As String, taskCancellationToken As CancellationToken) As Task(Of UserCredential)
            Return Task.FromResult(New UserCredential())
        End Function
    End Class

End Namespace

Namespace Global.Google.Apis.Services

    Public Class BaseClientService
        Public ReadOnly Property ApplicationName As String

        Public Class Initializer
            Public Property HttpClientInitializer As Google.Apis.Auth.OAuth2.UserCredential
            Public Property ApplicationName As String
        End Class

        Public Sub New(initializer As Initializer)
            ApplicationName = initializer.ApplicationName
        End Sub
    End Class

End Namespace

Namespace Global.Google.Apis.Drive.v2.Data

    Public Class File
        Public Property Id As String
        Public Property Title As String
        Public Property Description As String
        Public Property MimeType As String
    End Class

End Namespace

Namespace Global.Google.Apis.Drive.v2

    Public Class DriveService
        Inherits Google.Apis.Services.BaseClientService

        Public NotInheritable Class Scope
            Public Const Drive As String = "https://www.googleapis.com/auth/drive"
        End Class

        Public ReadOnly Property Files As New FilesResource()

        Public Sub New()
            MyBase.New(New Initializer())
        End Sub

        Public Sub New(initializer As Initializer)
            MyBase.New(initializer)
        End Sub
    End Class

    Public Class FilesResource
        ''' <summary>The folder that holds the uploaded files.</summary>
        Friend Shared Function Carpeta() As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Global.DrateZo.My.MySettings.Default.GoogleDriveCarpeta)
        End Function

        Public Function Insert(body As Data.File, stream As Stream, contentType As String) As InsertMediaUpload
            Return New InsertMediaUpload(body, stream, contentType)
        End Function

        Public Class InsertMediaUpload
            Private ReadOnly Cuerpo As Data.File
            Private ReadOnly Contenido As Stream
            Private ReadOnly Tipo As String

            Public Property ResponseBody As Data.File

            Friend Sub New(body As Data.File, stream As Stream, contentType As String)
                Cuerpo = body
                Contenido = stream
                Tipo = contentType
            End Sub

            ''' <summary>Copies the stream into a new file of the folder; ResponseBody is the file with its new id.</summary>
            Public Function Upload() As Google.Apis.Upload.IUploadProgress
                Try
                    Dim Id As String = Guid.NewGuid().ToString("N")
                    Directory.CreateDirectory(Carpeta())
                    Using Destino As New FileStream(Path.Combine(Carpeta(), Id), FileMode.CreateNew)
                        Contenido.CopyTo(Destino)
                    End Using
                    ResponseBody = New Data.File With {.Id = Id, .Title = Cuerpo.Title, .Description = Cuerpo.Description, .MimeType = Tipo}
                    Return New Google.Apis.Upload.Progreso(Google.Apis.Upload.UploadStatus.Completed, Nothing)
                Catch ex As Exception
                    Return New Google.Apis.Upload.Progreso(Google.Apis.Upload.UploadStatus.Failed, ex)
                End Try
            End Function
        End Class
    End Class

End Namespace

Namespace Global.Google.Apis.Upload

    Public Enum UploadStatus
        NotStarted
        Starting
        Uploading
        Completed
        Failed
    End Enum

    Public Interface IUploadProgress
        ReadOnly Property Status As UploadStatus
        ReadOnly Property Exception As Exception
    End Interface

    Friend Class Progreso
        Implements IUploadProgress

        Public ReadOnly Property Status As UploadStatus Implements IUploadProgress.Status
        Public ReadOnly Property Exception As Exception Implements IUploadProgress.Exception

        Friend Sub New(Estado As UploadStatus, Fallo As Exception)
            Status = Estado
            Exception = Fallo
        End Sub
    End Class

End Namespace

Namespace Global.Google.Apis.Download

    Public Class MediaDownloader
        Public Property ChunkSize As Integer

        Public Sub New(service As Google.Apis.Services.BaseClientService)
        End Sub

        ''' <summary>Copies the file named by url (an id in the folder, or a path) into stream, ChunkSize bytes at a time.</summary>
        Public Function DownloadAsync(url As String, stream As Stream) As Task
            Return Task.Run(Sub()
                                Using Origen As New FileStream(Path.Combine(Google.Apis.Drive.v2.FilesResource.Carpeta(), url), FileMode.Open, FileAccess.Read)
                                    Origen.CopyTo(stream, ChunkSize)
                                End Using
                            End Sub)
        End Function
    End Class

End Namespace
