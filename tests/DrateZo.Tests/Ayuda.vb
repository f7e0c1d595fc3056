Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test on one long-lived UI thread, as the program runs its forms, and pumps its messages.
''' </summary>
Public Module Ui
    Private ReadOnly Cola As New BlockingCollection(Of Action)
    Private Hilo As Thread

    Public Sub Ejecutar(Trabajo As Action)
        If Hilo Is Nothing Then
            Hilo = New Thread(Sub()
                                  Dialogos.Iniciar()
                                  For Each T In Cola.GetConsumingEnumerable()
                                      T()
                                  Next
                              End Sub)
            Hilo.IsBackground = True
            Hilo.SetApartmentState(ApartmentState.STA)
            Hilo.Start()
        End If
        Dim Fallo As Exception = Nothing
        Dim Listo As New ManualResetEventSlim
        Cola.Add(Sub()
                     Try
                         Dialogos.Vistos.Clear()
                         Dialogos.Respuestas.Clear()
                         Dialogos.Entradas.Clear()
                         Trabajo()
                     Catch ex As Exception
                         Fallo = ex
                     Finally
                         For Each F In Application.OpenForms.Cast(Of Form).ToList()
                             F.Dispose()
                         Next
                         Application.DoEvents()
                         Listo.Set()
                     End Try
                 End Sub)
        Listo.Wait()
        If Fallo IsNot Nothing Then ExceptionDispatchInfo.Capture(Fallo).Throw()
    End Sub

    ''' <summary>Pumps messages until the condition holds; fails after the given seconds.</summary>
    Public Sub Esperar(Condicion As Func(Of Boolean), Optional Segundos As Integer = 15)
        Dim Limite = Date.Now.AddSeconds(Segundos)
        Do Until Condicion()
            If Date.Now > Limite Then Throw New TimeoutException("La condición no se cumplió a tiempo")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Calls a form's event handler as its control would.</summary>
    Public Sub Pulsar(Formulario As Object, Manejador As String, Optional Argumentos As EventArgs = Nothing)
        Formulario.GetType().GetMethod(Manejador, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public) _
            .Invoke(Formulario, {Formulario, If(Argumentos, EventArgs.Empty)})
    End Sub

    Public Sub Campo(Formulario As Object, Nombre As String, Valor As Object)
        Formulario.GetType().GetField(Nombre, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Formulario, Valor)
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs that the forms show, and records their texts: message boxes take their answers in order
''' from Respuestas (with none queued, OK or Yes); InputBox and SaveFileDialog take theirs from Entradas (a text, or
''' a file name to save as; Nothing, or none queued, cancels).
''' </summary>
Public Module Dialogos
    Public ReadOnly Vistos As New List(Of String)
    Public ReadOnly Respuestas As New Queue(Of DialogResult)
    Public ReadOnly Entradas As New Queue(Of String)
    Private Reloj As System.Windows.Forms.Timer
    Private Const Privado = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic

    Friend Sub Iniciar()
        Reloj = New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler Reloj.Tick, AddressOf Revisar
        Reloj.Start()
    End Sub

    Private Function Leer(Objeto As Object, Nombre As String) As Object
        ' A private field of a base class (FileDialog's, for a SaveFileDialog) is found on that class only.
        Dim Tipo = Objeto.GetType()
        Do While Tipo.GetField(Nombre, Privado) Is Nothing
            Tipo = Tipo.BaseType
        Loop
        Return Tipo.GetField(Nombre, Privado).GetValue(Objeto)
    End Function

    Private Sub Revisar(sender As Object, e As EventArgs)
        For Each F In Application.OpenForms.Cast(Of Form).ToList()
            If Not F.Visible OrElse Not F.Modal Then Continue For
            Select Case F.GetType().Name
                Case "MessageBoxForm"
                    Vistos.Add(CStr(Leer(F, "msgbox_text")))
                    Dim Botones = CType(Leer(F, "msgbox_buttons"), MessageBoxButtons)
                    F.DialogResult = If(Respuestas.Count > 0, Respuestas.Dequeue(),
                                        If(Botones = MessageBoxButtons.YesNo OrElse Botones = MessageBoxButtons.YesNoCancel, DialogResult.Yes, DialogResult.OK))
                Case "DialogForm"
                    Dim Entrada = If(Entradas.Count > 0, Entradas.Dequeue(), Nothing)
                    Dim Dialogo = Leer(F, "owner")
                    Vistos.Add(F.Text)
                    If Entrada Is Nothing Then
                        CType(Leer(Dialogo, "cancelButton"), Button).PerformClick()
                    Else
                        ' Mono's dialog refuses to save while the folder it shows is gone (one an earlier test deleted).
                        Dim Vista = Leer(Dialogo, "mwfFileView")
                        Vista.GetType().GetMethod("ChangeDirectory", {GetType(Object), GetType(String)}).Invoke(Vista, {Nothing, Path.GetDirectoryName(Entrada)})
                        CType(Leer(Dialogo, "fileNameComboBox"), ComboBox).Text = Entrada
                        CType(Leer(Dialogo, "openSaveButton"), Button).PerformClick()
                    End If
                Case "Form"
                    Dim Entrada = If(Entradas.Count > 0, Entradas.Dequeue(), Nothing)
                    Vistos.Add(F.Controls.OfType(Of Label)().First().Text)
                    F.Controls.OfType(Of TextBox)().First().Text = Entrada
                    F.Controls.OfType(Of Button)().First(Function(b) b.Text = If(Entrada Is Nothing, "Cancel", "OK")).PerformClick()
            End Select
        Next
    End Sub
End Module

''' <summary>A database file made from src/Datos.sql, and the connections a login would prepare on it.</summary>
Public Module Base
    Public Function Nueva(Optional Extra As String = "") As String
        Dim Archivo = Path.Combine(Path.GetTempPath(), "dratezo-" & Guid.NewGuid().ToString("N") & ".accdb")
        Using Cn As New SqliteConnection("Data Source=" & Archivo)
            Cn.Open()
            Using Cmd As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datos.sql")) & ";" & Extra, Cn)
                Cmd.ExecuteNonQuery()
            End Using
        End Using
        Return Archivo
    End Function

    Public Function Conexion(Archivo As String) As Object
        Return Activator.CreateInstance(GetType(Funcionesbd).Assembly.GetType("System.Data.OleDb.OleDbConnection"),
                                        "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Archivo & ";Jet OLEDB:Database Password=<DB_PASSWORD>")
    End Function

    ''' <summary>Points Conn and Conn2 at the file, as LoginForm1's Load does.</summary>
    Public Function Preparar(Optional Extra As String = "") As String
        Dim Archivo = Nueva(Extra)
        Funcionesbd.Conn = Conexion(Archivo)
        Funcionesbd.Conn2 = Conexion(Archivo)
        Return Archivo
    End Function

    Public Function Consultar(Archivo As String, Sql As String) As DataTable
        Using Cn As New SqliteConnection("Data Source=" & Archivo)
            Dim Tabla As New DataTable
            Using Da As New SqliteDataAdapter(Sql, Cn)
                Da.Fill(Tabla)
            End Using
            Return Tabla
        End Using
    End Function

    Public Function Valor(Archivo As String, Sql As String) As Object
        Dim Tabla = Consultar(Archivo, Sql)
        Return If(Tabla.Rows.Count = 0, Nothing, Tabla.Rows(0)(0))
    End Function
End Module

''' <summary>
''' A document left open on the Epson 2nd gen printer on port 1 (its native stand-in holds one state for the whole
''' process), through the Declare functions of the form given, as a sale that failed midway leaves it; Cerrar closes it.
''' </summary>
Public Module DocumentoEpson
    Private Sub Llamar(Formulario As Type, Funcion As String, ParamArray Argumentos As Object())
        Formulario.GetMethod(Funcion, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Argumentos)
    End Sub

    Public Sub Dejar(Formulario As Type, TipoDocumento As Integer)
        Llamar(Formulario, "ConfigurarPuerto", "1")
        Llamar(Formulario, "Conectar")
        Llamar(Formulario, "AbrirComprobante", TipoDocumento)
    End Sub

    Public Sub Cerrar(Formulario As Type)
        Llamar(Formulario, "Conectar")
        Llamar(Formulario, "CerrarComprobante")
        Llamar(Formulario, "Desconectar")
    End Sub
End Module
