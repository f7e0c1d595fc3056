Imports System.Data.OleDb
Imports iTextSharp.text.pdf

''' <summary>
''' The electronic invoice's A4 page in the PDF that the forms write: the frame, the issuer's header, the
''' customer, the items table, the totals, the page footer and the CAE with its bar code. The forms set Pdfw and
''' Cb; the table goes out with FinTabla, and the texts are written between the forms' Cb.BeginText and
''' Cb.EndText.
''' </summary>
Public Module ImpFactura
    Public Pdfw As PdfWriter
    Public Cb As PdfContentByte
    Private Tabla As PdfPTable
    Private ReadOnly Normal As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)
    Private ReadOnly Negrita As BaseFont = BaseFont.CreateFont(BaseFont.HELVETICA_BOLD, BaseFont.CP1252, BaseFont.NOT_EMBEDDED)

    Private Sub Escribir(Fuente As BaseFont, Tamaño As Single, Texto As String, X As Single, Y As Single, Optional Alineacion As Integer = PdfContentByte.ALIGN_LEFT)
        Cb.SetFontAndSize(Fuente, Tamaño)
        Cb.ShowTextAligned(Alineacion, Texto, X, Y, 0)
    End Sub

    ''' <summary>The boxes: header (with the letter's box in the middle), customer and totals.</summary>
    Public Sub ImpresionLineas()
        Cb.SetLineWidth(1)
        Cb.Rectangle(20, 690, 555, 132)
        Cb.Rectangle(277.5F, 782, 40, 40)
        Cb.MoveTo(297.5F, 690)
        Cb.LineTo(297.5F, 782)
        Cb.Rectangle(20, 615, 555, 70)
        Cb.Rectangle(20, 200, 555, 95)
        Cb.Stroke()
    End Sub

    ''' <summary>Starts the page's items table with its heading.</summary>
    Public Sub ImpresionTabla(Hoja As Integer)
        Tabla = New PdfPTable({70.0F, 205, 55, 60, 75, 90}) With {.TotalWidth = 555, .LockedWidth = True}
        For Each Titulo In {"Código", "Descripción", "Cantidad", "U. Medida", "Precio Unit.", "Subtotal"}
            Tabla.AddCell(New PdfPCell(New iTextSharp.text.Phrase(Titulo, New iTextSharp.text.Font(Negrita, 8))) With {.BackgroundColor = New iTextSharp.text.BaseColor(220, 220, 220)})
        Next
    End Sub

    Public Sub ImpresionTablaItem(Descripcion As String, Codigo As String, Cantidad As String, PrecioUnitario As String, Subtotal As String, Unidad As String)
        Dim Letra As New iTextSharp.text.Font(Normal, 8)
        Tabla.AddCell(New iTextSharp.text.Phrase(Codigo, Letra))
        Tabla.AddCell(New iTextSharp.text.Phrase(Descripcion, Letra))
        For Each Numero In {Cantidad, Unidad, PrecioUnitario, Subtotal}
            Tabla.AddCell(New PdfPCell(New iTextSharp.text.Phrase(Numero, Letra)) With {.HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT})
        Next
    End Sub

    ''' <summary>Writes the page's items table under the customer's box.</summary>
    Public Sub FinTabla()
        Tabla.WriteSelectedRows(0, -1, 20, 608, Cb)
    End Sub

    ''' <summary>
    ''' The issuer (from Parametros), the voucher's letter and code, its type, point of sale (Puerto, the point
    ''' of sale that the forms send to AFIP), number and date.
    ''' </summary>
    Public Sub ImpresionEncabezado(Titulo As String, Codigo As String, Numero As String, Fecha As String)
        Dim T As New DataSet
        Dim CmdT As New OleDbDataAdapter("Select * from Parametros", Conn)
        T.Tables.Add("Tabla")
        CmdT.Fill(T.Tables("Tabla"))
        Dim P = T.Tables("Tabla").Rows(0)

        Dim Letra = Titulo.Substring(Titulo.LastIndexOf(" ") + 1)
        Escribir(Negrita, 26, Letra, 297.5F, 795, PdfContentByte.ALIGN_CENTER)
        Escribir(Normal, 7, "COD. " & Codigo, 297.5F, 785, PdfContentByte.ALIGN_CENTER)

        Escribir(Negrita, 13, P.Item("Ralvatix").ToString, 30, 795)
        Escribir(Normal, 10, P.Item("Nombre").ToString, 30, 778)
        Escribir(Normal, 8, "Domicilio Comercial: " & P.Item("Dir1").ToString, 30, 755)
        Escribir(Normal, 8, P.Item("Dir2").ToString, 30, 743)
        Escribir(Normal, 8, "Condición frente al IVA: " & If(P.Item("Velocidad").ToString = "Monotributo", "Responsable Monotributo", "IVA Responsable Inscripto"), 30, 720)

        Escribir(Negrita, 15, Titulo.Substring(0, Titulo.Length - Letra.Length).Trim().ToUpper(), 330, 795)
        Escribir(Negrita, 9, "Punto de Venta: " & P.Item("Puerto").ToString.PadLeft(5, "0"c) & "    Comp. Nro: " & Numero, 330, 775)
        Escribir(Normal, 8, "Fecha de Emisión: " & Fecha, 330, 760)
        Escribir(Normal, 8, "CUIT: " & P.Item("Cuit").ToString, 330, 740)
        Escribir(Normal, 8, "Ingresos Brutos: " & P.Item("IIBB").ToString, 330, 728)
        Escribir(Normal, 8, "Fecha de Inicio de Actividades: " & P.Item("InicioAct").ToString, 330, 716)
    End Sub

    Public Sub ImpresionCliente(TipoDoc As String, Nombre As String, Domicilio As String, CondicionIva As String, Documento As String, Localidad As String, Provincia As String, CondicionVenta As String)
        Escribir(Normal, 8, TipoDoc & ": " & Documento, 30, 668)
        Escribir(Normal, 8, "Apellido y Nombre / Razón Social: " & Nombre, 200, 668)
        Escribir(Normal, 8, "Condición frente al IVA: " & CondicionIva, 30, 650)
        Escribir(Normal, 8, "Domicilio: " & Trim(Domicilio & " " & Localidad & " " & Provincia), 200, 650)
        Escribir(Normal, 8, "Condición de venta: " & CondicionVenta, 30, 632)
    End Sub

    ''' <summary>The notice for a Monotributista customer on a type A voucher.</summary>
    Public Sub ImpresionMonotributista()
        Escribir(Normal, 7, "El crédito fiscal discriminado en el presente comprobante, sólo podrá ser computado a efectos del", 30, 283)
        Escribir(Normal, 7, "Régimen de Sostenimiento e Inclusión Fiscal para Pequeños Contribuyentes de la Ley Nº 27.618", 30, 274)
    End Sub

    ''' <summary>
    ''' Type A shows the net, the VAT and the total; B and C the total, and B the VAT it contains. LeyIB "SI" adds
    ''' the legend Leyenda; Ley147 "SI" the consumer protection line.
    ''' </summary>
    Public Sub ImpresionTotales(Titulo As String, Neto As String, Iva As String, Total As String, LeyIB As String, Leyenda As String, Ley147 As String)
        If Titulo = "Factura A" Then
            Escribir(Normal, 9, "Importe Neto Gravado: $ " & Neto, 565, 275, PdfContentByte.ALIGN_RIGHT)
            Escribir(Normal, 9, "IVA 21%: $ " & Iva, 565, 260, PdfContentByte.ALIGN_RIGHT)
        Else
            Escribir(Normal, 9, "Subtotal: $ " & Total, 565, 275, PdfContentByte.ALIGN_RIGHT)
        End If
        Escribir(Negrita, 11, "Importe Total: $ " & Total, 565, 240, PdfContentByte.ALIGN_RIGHT)
        If Titulo = "Factura B" Then
            Escribir(Normal, 7, "Régimen de Transparencia Fiscal al Consumidor (Ley 27.743)", 30, 283)
            Escribir(Normal, 7, "IVA Contenido: $ " & Iva, 30, 274)
            Escribir(Normal, 7, "Otros Impuestos Nacionales Indirectos: $ 0,00", 30, 265)
        End If
        If LeyIB = "SI" Then
            Dim Y = 250
            For i = 0 To Len(Leyenda) - 1 Step 90
                Escribir(Normal, 7, Mid(Leyenda, i + 1, 90), 30, Y)
                Y -= 9
            Next
        End If
        If Ley147 = "SI" Then
            Escribir(Normal, 7, "147 - Teléfono Gratuito CABA, Área de Defensa y Protección al Consumidor", 30, 205)
        End If
    End Sub

    Public Sub ImpresionBaja(Hoja As Integer, Hojas As Integer, Texto As String)
        Escribir(Normal, 8, Texto, 30, 188)
        Escribir(Normal, 8, "Hoja " & Hoja & " de " & Hojas, 565, 25, PdfContentByte.ALIGN_RIGHT)
    End Sub

    ''' <summary>The CAE, its due date (yyyyMMdd from AFIP) and the bar code, drawn with Codigos.codigo25.</summary>
    Public Sub ImpresionFiscal(CodBarra As String, CAE As String, VtoCAE As String)
        Dim Vto As Date
        If Date.TryParseExact(VtoCAE, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, Vto) Then VtoCAE = Vto.ToString("dd/MM/yyyy")
        Escribir(Negrita, 10, "Comprobante Autorizado", 200, 165)
        Escribir(Negrita, 10, "CAE Nº: " & CAE, 565, 165, PdfContentByte.ALIGN_RIGHT)
        Escribir(Normal, 9, "Fecha de Vto. de CAE: " & VtoCAE, 565, 150, PdfContentByte.ALIGN_RIGHT)
        Escribir(Normal, 8, CodBarra, 365, 80, PdfContentByte.ALIGN_CENTER)

        ' An image goes between text blocks: this one is closed, and opened again for the caller.
        Dim Barras As New System.IO.MemoryStream()
        Codigos.codigo25(CodBarra, False, 40).Save(Barras, System.Drawing.Imaging.ImageFormat.Png)
        Dim Imagen = iTextSharp.text.Image.GetInstance(Barras.ToArray())
        Imagen.ScaleAbsolute(330, 40)
        Imagen.SetAbsolutePosition(200, 92)
        Cb.EndText()
        Cb.AddImage(Imagen)
        Cb.BeginText()
    End Sub
End Module
