''' <summary>
''' The connection string of the shop's web database (MySQL), from the settings.
''' </summary>
Public Module Conexion
    Public ReadOnly Property ConexionCadena As String
        Get
            Return My.Settings.ConexionMySql
        End Get
    End Property
End Module
