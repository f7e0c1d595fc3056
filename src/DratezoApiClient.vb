Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

' Cliente de la API web de Dratezo (sesión, licencia y control de usuarios).
' Nunca lanza excepciones: si la API no responde o contesta con error, devuelve Exitoso = False y el motivo en Mensaje.
Public Class ResultadoApi
    ''' <summary>
    ''' Exitoso turns True only once the HTTP call succeeds, and goes back to False if the login or
    ''' licence reply can't be read.
    ''' </summary>
    Public Property Exitoso As Boolean
    Public Property Mensaje As String = ""
    ''' <summary>
    ''' Only VerificarLicenciaAsync fills Existe and EstaActiva, and only IniciarSesionAsync fills
    ''' Token.
    ''' </summary>
    Public Property Existe As Boolean
    Public Property EstaActiva As Boolean
    Public Property Token As String = ""
End Class

Public Class DratezoApiClient

    ''' <summary>
    ''' One client serves every call; a request over the 10-second timeout ends in the
    ''' TaskCanceledException caught in EnviarAsync.
    ''' </summary>
    Private Shared ReadOnly Cliente As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(10)}
    ''' <summary>
    ''' Shared by all callers: IniciarSesionAsync sets it, and every later request sends it as a
    ''' bearer header while it is not empty.
    ''' </summary>
    Private Shared Token As String = ""

    Private Shared Function Url(ruta As String) As String
        ' Trailing slashes on the base address are trimmed, so base "h/" and ruta "api/x" give
        ' "h/api/x" with a single slash.
        Return My.Settings.DratezoApiUrl.TrimEnd("/"c) & "/" & ruta
    End Function

    ' Envía la petición y devuelve el cuerpo de la respuesta; un error HTTP o de red queda en resultado.Mensaje.
    Private Shared Async Function EnviarAsync(metodo As HttpMethod, ruta As String, datos As Object, resultado As ResultadoApi) As Task(Of String)
        Try
            Using pedido As New HttpRequestMessage(metodo, Url(ruta))
                If datos IsNot Nothing Then
                    pedido.Content = New StringContent(JsonConvert.SerializeObject(datos), Encoding.UTF8, "application/json")
                End If
                If Token <> "" Then
                    pedido.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Token)
                End If
                ' The body is read even when the status is an error, but it is returned only on
                ' success.
                Using respuesta As HttpResponseMessage = Await Cliente.SendAsync(pedido)
                    Dim cuerpo As String = Await respuesta.Content.ReadAsStringAsync()
                    If Not respuesta.IsSuccessStatusCode Then
                        resultado.Mensaje = "Error HTTP " & CInt(respuesta.StatusCode) & " " & respuesta.ReasonPhrase
                        Return Nothing
                    End If
                    ' Every other path leaves Exitoso False and returns Nothing, so callers check
                    ' Exitoso before using the body.
                    resultado.Exitoso = True
                    Return cuerpo
                End Using
            End Using
        Catch ex As TaskCanceledException
            resultado.Mensaje = "Tiempo de espera agotado (" & Url(ruta) & ")"
        Catch ex As Exception
            resultado.Mensaje = ex.GetBaseException().Message
        End Try
        Return Nothing
    End Function

    Public Shared Async Function IniciarSesionAsync(usuario As String, clave As String) As Task(Of ResultadoApi)
        Dim resultado As New ResultadoApi
        ' Clearing the token first keeps the old bearer header off the login request and leaves no
        ' token after a failed login.
        Token = ""
        Dim cuerpo = Await EnviarAsync(HttpMethod.Post, "api/auth/login", New With {.usuario = usuario, .clave = clave}, resultado)
        If resultado.Exitoso Then
            Try
                ' A reply without a token key still counts as success, with an empty Token.
                Token = CStr(JObject.Parse(cuerpo)("token"))
                If Token Is Nothing Then Token = ""
                resultado.Token = Token
            Catch ex As Exception
                resultado.Exitoso = False
                resultado.Mensaje = "Respuesta inválida: " & ex.Message
            End Try
        End If
        Return resultado
    End Function

    Public Shared Async Function VerificarLicenciaAsync(licencia As String) As Task(Of ResultadoApi)
        Dim resultado As New ResultadoApi
        ' A Nothing licence becomes an empty string, and escaping keeps slashes or spaces inside
        ' one path segment.
        Dim cuerpo = Await EnviarAsync(HttpMethod.Get, "api/licencias/" & Uri.EscapeDataString(If(licencia, "")), Nothing, resultado)
        If resultado.Exitoso Then
            Try
                ' Any parse or conversion error lands in the Catch below and is reported as an
                ' invalid reply.
                Dim json = JObject.Parse(cuerpo)
                resultado.Existe = CBool(json("existe"))
                resultado.EstaActiva = CBool(json("estaActiva"))
            Catch ex As Exception
                resultado.Exitoso = False
                resultado.Mensaje = "Respuesta inválida: " & ex.Message
            End Try
        End If
        Return resultado
    End Function

    Public Shared Async Function RegistrarControlUsuarioAsync(web As String, usuario As String, perfil As String, tipo As String) As Task(Of ResultadoApi)
        Dim resultado As New ResultadoApi
        ' Date and time come from a single reading of the clock, and the invariant culture keeps
        ' their separators fixed whatever the machine's regional settings.
        Dim ahora = DateTime.Now
        Dim datos = New With {
            .web = web, .usuario = usuario, .perfil = perfil, .tipo = tipo,
            .fecha = ahora.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture),
            .hora = ahora.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture)}
        ' The reply body is discarded; only Exitoso and Mensaje report the outcome.
        Await EnviarAsync(HttpMethod.Post, "api/controlusuarios", datos, resultado)
        Return resultado
    End Function

End Class
