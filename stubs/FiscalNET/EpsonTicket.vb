Namespace Global.FiscalNET
    ''' <summary>
    ''' Stand-in for FiscalNET.EpsonTicket, the driver of Epson 1st generation fiscal printers on a serial port,
    ''' compiled into DrateZo.exe off Windows. Only the members that the code calls (CierreZ, BuscarVentas).
    ''' The printer numbers its documents (each type on its own, the Z and X reports too) and appends each one
    ''' to the fiscal journal: the file named by the environment variable DRATEZO_FISCAL, else fiscal.txt in the
    ''' current directory. A document starts with the line "EpsonTicket &lt;type&gt; &lt;number&gt; puerto=&lt;port&gt;
    ''' &lt;date and time&gt;", its lines follow, indented. An empty port names no device, and a serial port is
    ''' held by one opener until IF_CLOSE: IF_OPEN then gives -1.
    ''' </summary>
    Public Class EpsonTicket
        Public Property SerialNumber As String
        Private Puerto As String
        Private Abierto As Boolean
        Private DocumentoAbierto As Boolean
        ' The fields of the last answer, as IF_READ reads them: 1 printer status, 2 fiscal status, 3 number.
        Private Respuesta As String() = {"", "0000", "0000", ""}
        ' The ports held open, by any instance.
        Private Shared ReadOnly Ocupados As New HashSet(Of String)

        Public Function IF_OPEN(port As String, baud As Long) As Long
            If port = "" OrElse Ocupados.Contains(port) Then Return -1
            Puerto = port
            Abierto = True
            Ocupados.Add(port)
            Return 0
        End Function

        Public Function IF_CLOSE() As Long
            If Abierto Then Ocupados.Remove(Puerto)
            Abierto = False
            Return 0
        End Function

        ''' <summary>Bit n of the printer status of the last answer (the whole word for 0).</summary>
        Public Function IF_ERROR1(bit As Long) As Long
            Return Estado(Respuesta(1), bit)
        End Function

        ''' <summary>Bit n of the fiscal status of the last answer (the whole word for 0).</summary>
        Public Function IF_ERROR2(bit As Long) As Long
            Return Estado(Respuesta(2), bit)
        End Function

        Public Function IF_READ(campo As Integer) As String
            Return Respuesta(campo)
        End Function

        Public Function CIERREZ() As Long
            Return Cierre("Z")
        End Function

        Public Function CIERREX() As Long
            Return Cierre("X")
        End Function

        Public Function FACTABRE(a1 As String, a2 As String, a3 As String, a4 As Integer, a5 As String, a6 As String, a7 As String,
                                 a8 As String, a9 As String, a10 As String, a11 As String, a12 As String, a13 As String, a14 As String,
                                 a15 As String, a16 As String, a17 As String, a18 As String, a19 As String) As Long
            If Not Abierto OrElse DocumentoAbierto Then Return Responder(False, "")
            Dim Numero = Abrir("FACT")
            Anotar("  abre " & String.Join("|", a1, a2, a3, a4, a5, a6, a7, a8, a9, a10, a11, a12, a13, a14, a15, a16, a17, a18, a19))
            DocumentoAbierto = True
            Return Responder(True, Numero)
        End Function

        Public Function FACTITEM(descripcion As String, cantidad As String, precio As String, iva As Integer, a5 As String, a6 As Integer) As Long
            Return Linea("item", descripcion, cantidad, precio, iva, a5, a6)
        End Function

        Public Function FACTPAGO(descripcion As String, monto As String, tipo As String) As Long
            Return Linea("pago", descripcion, monto, tipo)
        End Function

        Public Function FACTCIERRA(a1 As String, a2 As String, a3 As String) As Long
            Dim Resultado = Linea("cierre", a1, a2, a3)
            DocumentoAbierto = False
            Return Resultado
        End Function

        Private Function Cierre(Tipo As String) As Long
            If Not Abierto OrElse DocumentoAbierto Then Return Responder(False, "")
            Return Responder(True, Abrir(Tipo))
        End Function

        Private Function Linea(Tipo As String, ParamArray Campos As Object()) As Long
            If Not DocumentoAbierto Then Return Responder(False, "")
            Anotar("  " & Tipo & " " & String.Join("|", Campos))
            Return Responder(True, Respuesta(3))
        End Function

        ' A refused command sets bit 6 of the fiscal status, "Comando inválido para el Estado Lógico del Equipo".
        Private Function Responder(Bien As Boolean, Numero As String) As Long
            Respuesta = {"", "0000", If(Bien, "0000", "0020"), Numero}
            Return If(Bien, 0, 1)
        End Function

        Private Shared Function Estado(Palabra As String, Bit As Long) As Long
            Dim Valor = Convert.ToInt64(Palabra, 16)
            Return If(Bit = 0, Valor, (Valor >> CInt(Bit - 1)) And 1)
        End Function

        Private Function Abrir(Tipo As String) As String
            Return CStr(Numerar("EpsonTicket " & Tipo & " ", "puerto=" & Puerto))
        End Function

    End Class
End Namespace
