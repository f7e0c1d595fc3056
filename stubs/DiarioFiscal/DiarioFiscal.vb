Imports System.IO

Namespace Global
    ''' <summary>
    ''' The fiscal journal that the fiscal printer stand-ins (stubs/FiscalNET, stubs/FiscalPrinterLib,
    ''' stubs/hfl.argentina) append their documents to: the file named by the environment variable DRATEZO_FISCAL,
    ''' else fiscal.txt in the current directory.
    ''' </summary>
    Friend Module DiarioFiscal
        Private ReadOnly Property Archivo As String
            Get
                Return If(Environment.GetEnvironmentVariable("DRATEZO_FISCAL"), "fiscal.txt")
            End Get
        End Property

        Friend Sub Anotar(Texto As String)
            File.AppendAllText(Archivo, Texto & Environment.NewLine)
        End Sub

        ''' <summary>Starts a document: its number follows the documents of the same heading already in the journal.</summary>
        Friend Function Numerar(Encabezado As String, Destino As String) As Integer
            Dim N = If(File.Exists(Archivo), File.ReadLines(Archivo).Count(Function(l) l.StartsWith(Encabezado)), 0) + 1
            Anotar(Encabezado & N & " " & Destino & " " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            Return N
        End Function
    End Module
End Namespace
