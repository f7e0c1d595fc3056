' Stand-in for System.Data.OleDb (Access through the ACE OLEDB provider) on SQLite, for Mono, where
' System.Data.OleDb is not implemented ("OleDb is not implemented"). It is compiled into DrateZo.exe
' off Windows only (see DrateZo.vbproj), and VB binds the forms' OleDb names to it before the types
' of System.Data.dll. It has only the classes and members that src uses.
'
' The connection string's Data Source (Datos.accdb or the like) is a SQLite file, opened through
' Mono.Data.Sqlite; the password is ignored, and a missing file fails to open, as in Access.
' The Access SQL that the code writes is translated on the way to SQLite:
'   - #MM/dd/yyyy# date literals (with an optional H:mm[:ss])  -> 'yyyy-MM-dd HH:mm:ss'
'   - Delete * from T                                          -> Delete from T
'   - ? and @Name placeholders: each one takes the next parameter added, by position, whatever its name
'   - ... from CVentas where ventas.Fecha ...                  -> ... where Fecha ... (CVentas is a view over ventas)
' Values (text literals and parameters) are converted as Access converts them for the column they
' are written to or compared with (= < > <= >= <> Like, Insert ... values):
'   - DateTime                                                 -> text 'yyyy-MM-dd HH:mm:ss'
'   - text that is exactly an es-ES date d/M/yyyy [H:mm[:ss]], for a DATE/TIME column or one that
'     cannot be told (not for a known text or number column) -> 'yyyy-MM-dd HH:mm:ss'
'   - text for a number column (not with Like) that has the current culture's decimal or group
'     separator and reads as a number in it ("1.234,50" in es-ES) -> that number (plain integer
'     text is left to SQLite, which converts it by the column's affinity)
' Dates are stored as TEXT yyyy-MM-dd HH:mm:ss in DATETIME columns, so they order and compare as
' dates, and Mono.Data.Sqlite reads them back as DateTime.

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>An Access connection, here a SQLite connection to the Data Source file.</summary>
    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            Dim Ruta As String = Nothing
            For Each Parte As String In connectionString.Split(";"c)
                Dim Igual As Integer = Parte.IndexOf("="c)
                If Igual > 0 AndAlso Parte.Substring(0, Igual).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Ruta = Parte.Substring(Igual + 1).Trim().Trim(""""c)
                End If
            Next
            If String.IsNullOrEmpty(Ruta) Then Throw New ArgumentException("The connection string has no Data Source.")
            If Path.DirectorySeparatorChar = "/"c Then
                ' SQLite opens the file itself, outside MONO_IOMAP: map a Windows path here.
                Ruta = Ruta.Replace("\"c, "/"c)
                If Ruta.Length >= 2 AndAlso Ruta(1) = ":"c AndAlso Char.IsLetter(Ruta(0)) Then Ruta = Ruta.Substring(2)
            End If
            Dim Cadena As New SqliteConnectionStringBuilder()
            Cadena.DataSource = Ruta
            Cadena.FailIfMissing = True
            Sqlite = New SqliteConnection(Cadena.ConnectionString)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    ''' <summary>A parameter: only its position counts, as in OleDb.</summary>
    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Lista As New List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim Parametro As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Lista.Add(Parametro)
            Return Parametro
        End Function

        Public Sub Clear()
            Lista.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String)
            CommandText = cmdText
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using Comando As SqliteCommand = ParaSqlite()
                Return Comando.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>The SQLite command for this one: SQL translated, parameters bound. The connection must be open.</summary>
        Friend Function ParaSqlite() As SqliteCommand
            If Connection Is Nothing Then Throw New InvalidOperationException("The command has no Connection.")
            Dim Comando As New SqliteCommand(Connection.Sqlite)
            Comando.CommandText = SqlAccess.Traducir(CommandText, Parameters.Lista, Connection.Sqlite, Comando.Parameters)
            Return Comando
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Like OleDb, opens a closed connection for the query and closes it again.</summary>
        Public Function Fill(dataTable As DataTable) As Integer
            If SelectCommand.Connection Is Nothing Then Throw New InvalidOperationException("The SelectCommand has no Connection.")
            Dim Conexion As OleDbConnection = SelectCommand.Connection
            Dim Abierta As Boolean = Conexion.State = ConnectionState.Open
            If Not Abierta Then Conexion.Open()
            Try
                Using Comando As SqliteCommand = SelectCommand.ParaSqlite()
                    Return New SqliteDataAdapter(Comando).Fill(dataTable)
                End Using
            Finally
                If Not Abierta Then Conexion.Close()
            End Try
        End Function
    End Class

    ''' <summary>The translation of the code's Access SQL to SQLite (see the top of this file).</summary>
    Friend NotInheritable Class SqlAccess
        Private Const Iso As String = "yyyy-MM-dd HH:mm:ss"
        Private Shared ReadOnly FechasTexto As String() = {"d/M/yyyy", "d/M/yyyy H:mm", "d/M/yyyy H:mm:ss"}
        Private Shared ReadOnly FechasAccess As String() = {"M/d/yyyy", "M/d/yyyy H:mm", "M/d/yyyy H:mm:ss"}
        Private Shared ReadOnly Comparaciones As String() = {"=", "<", ">", "<=", ">=", "<>"}

        ''' <summary>A piece of SQL. Tipo: ' text literal, # date literal, ? placeholder, w word,
        ''' [ bracketed name, o anything else (runs of &lt; &gt; = together). Antes: the blanks before it.</summary>
        Private Structure Pieza
            Public Tipo As Char
            Public Texto As String
            Public Antes As String
        End Structure

        Private Shared Function Trocear(Sql As String) As List(Of Pieza)
            Dim Piezas As New List(Of Pieza)
            Dim I As Integer = 0
            While I < Sql.Length
                Dim Inicio As Integer = I
                While I < Sql.Length AndAlso Char.IsWhiteSpace(Sql(I))
                    I += 1
                End While
                If I = Sql.Length Then Exit While
                Dim Antes As String = Sql.Substring(Inicio, I - Inicio)
                Dim C As Char = Sql(I)
                Dim Tipo As Char = "o"c
                Dim Fin As Integer = I + 1
                If C = "'"c Then
                    Tipo = C
                    Do
                        Dim Cierre As Integer = Sql.IndexOf("'"c, Fin)
                        Fin = If(Cierre < 0, Sql.Length, Cierre + 1)
                        If Cierre < 0 OrElse Fin = Sql.Length OrElse Sql(Fin) <> "'"c Then Exit Do
                        Fin += 1
                    Loop
                ElseIf C = "#"c OrElse C = "["c Then
                    Tipo = C
                    Dim Cierre As Integer = Sql.IndexOf(If(C = "["c, "]"c, "#"c), Fin)
                    Fin = If(Cierre < 0, Sql.Length, Cierre + 1)
                ElseIf C = "?"c OrElse C = "@"c OrElse EsDePalabra(C) Then
                    Tipo = If(C = "?"c OrElse C = "@"c, "?"c, "w"c)
                    If C <> "?"c Then
                        While Fin < Sql.Length AndAlso EsDePalabra(Sql(Fin))
                            Fin += 1
                        End While
                    End If
                ElseIf "<>=".IndexOf(C) >= 0 Then
                    While Fin < Sql.Length AndAlso "<>=".IndexOf(Sql(Fin)) >= 0
                        Fin += 1
                    End While
                End If
                Piezas.Add(New Pieza With {.Tipo = Tipo, .Texto = Sql.Substring(I, Fin - I), .Antes = Antes})
                I = Fin
            End While
            Return Piezas
        End Function

        Private Shared Function EsDePalabra(C As Char) As Boolean
            Return Char.IsLetterOrDigit(C) OrElse C = "_"c
        End Function

        Private Shared Function EsNombre(P As Pieza) As Boolean
            Return P.Tipo = "w"c OrElse P.Tipo = "["c
        End Function

        Private Shared Function Nombre(P As Pieza) As String
            Return If(P.Tipo = "["c, P.Texto.Trim("["c, "]"c), P.Texto)
        End Function

        Private Shared Function Es(P As Pieza, Palabra As String) As Boolean
            Return P.Texto.Equals(Palabra, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Returns the SQLite text of Sql, adding to Destino the parameters it binds.</summary>
        Friend Shared Function Traducir(Sql As String, Valores As List(Of OleDbParameter), Conexion As SqliteConnection, Destino As SqliteParameterCollection) As String
            Dim P As List(Of Pieza) = Trocear(If(Sql, ""))

            ' The statement's table (after Into, Update or the first From) and an Insert's column list.
            Dim Tabla As String = Nothing
            Dim Columnas As New List(Of String)
            For K As Integer = 0 To P.Count - 2
                If P(K).Tipo = "w"c AndAlso (Es(P(K), "INTO") OrElse Es(P(K), "UPDATE") OrElse Es(P(K), "FROM")) AndAlso EsNombre(P(K + 1)) Then
                    Tabla = Nombre(P(K + 1))
                    If Es(P(K), "INTO") AndAlso K + 2 < P.Count AndAlso P(K + 2).Texto = "(" Then
                        For J As Integer = K + 3 To P.Count - 1
                            If P(J).Texto = ")" Then Exit For
                            If EsNombre(P(J)) Then Columnas.Add(Nombre(P(J)))
                        Next
                    End If
                    Exit For
                End If
            Next
            Dim DeCVentas As Boolean = Tabla IsNot Nothing AndAlso Tabla.Equals("CVentas", StringComparison.OrdinalIgnoreCase)
            Dim Tipos As Dictionary(Of String, String) = Nothing

            Dim Salida As New StringBuilder()
            Dim EnValues As Boolean = False
            Dim Nivel As Integer = 0
            Dim Posicion As Integer = 0
            Dim Usados As Integer = 0
            For K As Integer = 0 To P.Count - 1
                Dim Pz As Pieza = P(K)
                Dim Texto As String = Pz.Texto
                Select Case Pz.Tipo
                    Case "w"c
                        If Es(Pz, "VALUES") Then EnValues = True
                        ' Access takes the base table's ventas.Fecha in a Where over its saved query CVentas.
                        If DeCVentas AndAlso Es(Pz, "ventas") AndAlso K + 1 < P.Count AndAlso P(K + 1).Texto = "." Then Texto = ""
                    Case "o"c
                        If Texto = "." AndAlso DeCVentas AndAlso K > 0 AndAlso Es(P(K - 1), "ventas") Then Texto = ""
                        If Texto = "*" AndAlso K > 0 AndAlso Es(P(K - 1), "DELETE") Then Texto = ""
                        If EnValues AndAlso Texto = "(" Then Nivel += 1
                        If EnValues AndAlso Texto = ")" Then Nivel -= 1
                        If EnValues AndAlso Nivel = 1 AndAlso Texto = "," Then Posicion += 1
                    Case "#"c
                        Dim Fecha As Date
                        If Date.TryParseExact(Texto.Trim("#"c).Trim(), FechasAccess, CultureInfo.InvariantCulture, DateTimeStyles.None, Fecha) Then
                            Texto = "'" & Fecha.ToString(Iso, CultureInfo.InvariantCulture) & "'"
                        End If
                    Case "'"c, "?"c
                        ' The column the value goes to or is compared with, when it can be told.
                        Dim Columna As String = Nothing
                        Dim Comparado As Boolean = True
                        If K >= 2 AndAlso EsNombre(P(K - 2)) AndAlso (Es(P(K - 1), "LIKE") OrElse (P(K - 1).Tipo = "o"c AndAlso Array.IndexOf(Comparaciones, P(K - 1).Texto) >= 0)) Then
                            Columna = Nombre(P(K - 2))
                            Comparado = Not Es(P(K - 1), "LIKE")
                        ElseIf EnValues AndAlso Nivel = 1 AndAlso Posicion < Columnas.Count Then
                            Columna = Columnas(Posicion)
                        End If
                        Dim Tipo As String = Nothing
                        If Columna IsNot Nothing AndAlso Tabla IsNot Nothing Then
                            If Tipos Is Nothing Then Tipos = TiposDe(Tabla, Conexion)
                            Tipos.TryGetValue(Columna, Tipo)
                        End If
                        If Pz.Tipo = "?"c Then
                            If Usados >= Valores.Count Then Throw New InvalidOperationException("No value given for one or more required parameters.")
                            Texto = "@p" & Usados
                            Destino.AddWithValue(Texto, Convertir(Valores(Usados).Value, Tipo, Comparado))
                            Usados += 1
                        ElseIf Texto.Length >= 2 AndAlso Texto(Texto.Length - 1) = "'"c Then
                            Dim Original As String = Texto.Substring(1, Texto.Length - 2).Replace("''", "'")
                            Dim Valor As Object = Convertir(Original, Tipo, Comparado)
                            If TypeOf Valor Is Double Then
                                Texto = DirectCast(Valor, Double).ToString("R", CultureInfo.InvariantCulture)
                            ElseIf Not Original.Equals(Valor) Then
                                Texto = "'" & Valor.ToString().Replace("'", "''") & "'"
                            End If
                        End If
                End Select
                Salida.Append(Pz.Antes).Append(Texto)
            Next
            Return Salida.ToString()
        End Function

        ''' <summary>The declared type of each column of a table or view (none if it does not exist).</summary>
        Private Shared Function TiposDe(Tabla As String, Conexion As SqliteConnection) As Dictionary(Of String, String)
            Dim Tipos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using Comando As New SqliteCommand("PRAGMA table_info(""" & Tabla.Replace("""", """""") & """)", Conexion)
                Using Lector As SqliteDataReader = Comando.ExecuteReader()
                    While Lector.Read()
                        Tipos(Lector.GetString(1)) = If(Lector.IsDBNull(2), "", Lector.GetString(2))
                    End While
                End Using
            End Using
            Return Tipos
        End Function

        ''' <summary>A value as Access would store or compare it in a column of declared type Tipo
        ''' (Nothing: not known). Comparado is False for Like, where text stays text.</summary>
        Private Shared Function Convertir(Valor As Object, Tipo As String, Comparado As Boolean) As Object
            If Valor Is Nothing Then Return DBNull.Value
            If TypeOf Valor Is Date Then Return DirectCast(Valor, Date).ToString(Iso, CultureInfo.InvariantCulture)
            Dim Texto As String = TryCast(Valor, String)
            If Texto Is Nothing Then Return Valor
            Dim T As String = If(Tipo, "").ToUpperInvariant()
            If T = "" OrElse T.Contains("DATE") OrElse T.Contains("TIME") Then
                Dim Fecha As Date
                If Date.TryParseExact(Texto, FechasTexto, CultureInfo.InvariantCulture, DateTimeStyles.None, Fecha) Then Return Fecha.ToString(Iso, CultureInfo.InvariantCulture)
            ElseIf Comparado AndAlso Not (T.Contains("CHAR") OrElse T.Contains("CLOB") OrElse T.Contains("TEXT") OrElse T.Contains("BLOB")) Then
                ' Plain integers are left to SQLite's own conversion; only the culture's separators need this.
                Dim Formato As NumberFormatInfo = CultureInfo.CurrentCulture.NumberFormat
                Dim Numero As Double
                If (Texto.Contains(Formato.NumberDecimalSeparator) OrElse Texto.Contains(Formato.NumberGroupSeparator)) AndAlso
                    Double.TryParse(Texto, NumberStyles.Number, Formato, Numero) Then Return Numero
            End If
            Return Texto
        End Function
    End Class

End Namespace
