' Stand-in de la API web de licencias con la que habla DratezoApiClient (src/DratezoApiClient.vb).
' Siempre rechaza la licencia: GET api/licencias/{x} contesta existe=false, estaActiva=false, sin excepción.
' Rutas: POST api/auth/login, GET api/licencias/{licencia}, POST y GET api/controlusuarios.
' Uso: LicenciaApi.exe [puerto=5080] [archivo=controlusuarios.log]
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Servidor
    Private ReadOnly Escucha As New HttpListener()
    Private ReadOnly Archivo As String
    Private ReadOnly Lista As New List(Of JObject)
    Private Hilo As Thread

    Public Sub New(prefijo As String, archivo As String)
        Escucha.Prefixes.Add(prefijo)
        Me.Archivo = archivo
    End Sub

    ' Copia de los controles de usuario recibidos, en orden de llegada.
    Public ReadOnly Property Registros As List(Of JObject)
        Get
            SyncLock Lista
                Return New List(Of JObject)(Lista)
            End SyncLock
        End Get
    End Property

    Public Sub Iniciar()
        Escucha.Start()
        Hilo = New Thread(AddressOf Atender) With {.IsBackground = True}
        Hilo.Start()
    End Sub

    Public Sub Detener()
        Escucha.Close()
    End Sub

    Private Sub Atender()
        While Escucha.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = Escucha.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                Responder(ctx)
            Catch ex As Exception
                Try
                    Enviar(ctx, 400, New JObject From {{"error", ex.Message}})
                Catch
                End Try
            End Try
        End While
    End Sub

    Private Sub Responder(ctx As HttpListenerContext)
        Dim metodo = ctx.Request.HttpMethod
        Dim ruta = ctx.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
        Dim cuerpo = ""
        Using lector As New StreamReader(ctx.Request.InputStream, Encoding.UTF8)
            cuerpo = lector.ReadToEnd()
        End Using

        If metodo = "POST" AndAlso ruta = "api/auth/login" Then
            If cuerpo.Trim() = "" Then
                Enviar(ctx, 401, New JObject From {{"error", "sin credenciales"}})
            Else
                Enviar(ctx, 200, New JObject From {{"token", Guid.NewGuid().ToString("N")}})
            End If
        ElseIf metodo = "GET" AndAlso (ruta & "/").StartsWith("api/licencias/") Then
            ' Nunca acepta una licencia, tampoco una vacía (api/licencias/, que Trim deja en api/licencias).
            Enviar(ctx, 200, New JObject From {{"existe", False}, {"estaActiva", False}})
        ElseIf metodo = "POST" AndAlso ruta = "api/controlusuarios" Then
            Dim registro = JObject.Parse(cuerpo)
            SyncLock Lista
                Lista.Add(registro)
                File.AppendAllText(Archivo, registro.ToString(Formatting.None) & Environment.NewLine)
            End SyncLock
            Enviar(ctx, 200, New JObject From {{"ok", True}})
        ElseIf metodo = "GET" AndAlso ruta = "api/controlusuarios" Then
            Enviar(ctx, 200, New JArray(Registros))
        Else
            Enviar(ctx, 404, New JObject From {{"error", "no encontrado"}})
        End If
    End Sub

    Private Shared Sub Enviar(ctx As HttpListenerContext, estado As Integer, json As JToken)
        Dim datos = Encoding.UTF8.GetBytes(json.ToString(Formatting.None))
        ctx.Response.StatusCode = estado
        ctx.Response.ContentType = "application/json; charset=utf-8"
        ctx.Response.ContentLength64 = datos.Length
        ctx.Response.OutputStream.Write(datos, 0, datos.Length)
        ctx.Response.Close()
    End Sub
End Class

Public Module Programa
    Public Sub Main(args As String())
        Dim puerto = If(args.Length > 0, args(0), "5080")
        Dim archivo = If(args.Length > 1, args(1), "controlusuarios.log")
        Dim servidor As New Servidor("http://127.0.0.1:" & puerto & "/", archivo)
        servidor.Iniciar()
        Console.WriteLine("LicenciaApi escuchando en http://127.0.0.1:" & puerto & "/ (registro: " & Path.GetFullPath(archivo) & ")")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
