Imports System.Data.OleDb

''' <summary>
''' Global state shared by the forms: the Access connections and the SQL run through Conectarse.
''' </summary>
Public Module Funcionesbd
    Public Conn As OleDbConnection
    Public Conn2 As OleDbConnection
    Public SQL As String
    Public PasswordStock As String
    Public Cli As String
    Public cmd As New OleDbCommand
    ' The WSAA login for the electronic invoices and its ticket; Vencimiento is the ticket's expiry in sortable "s"
    ' text, compared as text with Now.ToString("s").
    Public Login As LoginClass
    Public Tok As String
    Public Sig As String
    Public Vencimiento As String

    ''' <summary>Runs SQL as a non-query on Conn.</summary>
    Public Sub Conectarse()
        Ejecutar(Conn)
    End Sub

    ''' <summary>Runs SQL as a non-query on Conn2.</summary>
    Public Sub Conectarse2()
        Ejecutar(Conn2)
    End Sub

    Private Sub Ejecutar(Conexion As OleDbConnection)
        Dim Abierta As Boolean = Conexion.State = ConnectionState.Open
        If Not Abierta Then Conexion.Open()
        Try
            Dim Comando As New OleDbCommand(SQL, Conexion)
            Comando.ExecuteNonQuery()
        Finally
            If Not Abierta Then Conexion.Close()
        End Try
    End Sub
End Module
