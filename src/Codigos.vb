''' <summary>
''' The bar code that AFIP asks for on an electronic voucher: interleaved 2 of 5.
''' </summary>
Public Module Codigos
    ' Narrow (n) and wide (w) elements of each digit.
    Private ReadOnly Patrones() As String = {"nnwwn", "wnnnw", "nwnnw", "wwnnn", "nnwnw", "wnwnn", "nwwnn", "nnnww", "wnnwn", "nwnwn"}

    ''' <summary>
    ''' The interleaved 2 of 5 bar code of the digits in Codigo (other characters, such as the asterisks around
    ''' it, are left out; an odd count of digits gets a leading 0), Alto pixels high, with the digits written
    ''' under it when ConTexto is True.
    ''' </summary>
    Public Function codigo25(Codigo As String, ConTexto As Boolean, Alto As Single) As Bitmap
        Const Modulo As Integer = 2, Ancho As Integer = 3, Margen As Integer = 10
        Dim Digitos = New String(Codigo.Where(Function(c) Char.IsDigit(c)).ToArray())
        If Digitos.Length Mod 2 <> 0 Then Digitos = "0" & Digitos
        ' Element widths in modules, a bar first and then a space in turn: start, each pair of digits (the
        ' first one in the bars, the second one in the spaces), stop.
        Dim Elementos As New List(Of Integer) From {1, 1, 1, 1}
        For i = 0 To Digitos.Length - 1 Step 2
            Dim Barras = Patrones(AscW(Digitos(i)) - 48)
            Dim Espacios = Patrones(AscW(Digitos(i + 1)) - 48)
            For j = 0 To 4
                Elementos.Add(If(Barras(j) = "w"c, Ancho, 1))
                Elementos.Add(If(Espacios(j) = "w"c, Ancho, 1))
            Next
        Next
        Elementos.AddRange({Ancho, 1, 1})

        Dim AltoTexto = If(ConTexto, 14, 0)
        Dim Imagen As New Bitmap((Elementos.Sum() + 2 * Margen) * Modulo, CInt(Alto) + AltoTexto)
        Using G = Graphics.FromImage(Imagen)
            G.Clear(Color.White)
            Dim X = Margen * Modulo
            For i = 0 To Elementos.Count - 1
                If i Mod 2 = 0 Then G.FillRectangle(Brushes.Black, X, 0, Elementos(i) * Modulo, Alto)
                X += Elementos(i) * Modulo
            Next
            If ConTexto Then
                Using Letra As New Font("Arial", 8), Formato As New StringFormat With {.Alignment = StringAlignment.Center}
                    G.DrawString(Digitos, Letra, Brushes.Black, New RectangleF(0, Alto, Imagen.Width, AltoTexto), Formato)
                End Using
            End If
        End Using
        Return Imagen
    End Function
End Module
