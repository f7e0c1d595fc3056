' Stand-in for Gma.QrCodeNet's QrCodeImgControl (Gma.QrCodeNet.Encoding.dll, not served on NuGet), the
' members the forms use: a PictureBox whose Image is the QR code of its Text, drawn with QRCoder at the error
' correction level and with the quiet zone that the designer sets. Compiled into DrateZo.exe.
Imports QRCoder

Namespace Global.Gma.QrCodeNet.Encoding
    Public Enum ErrorCorrectionLevel
        L
        M
        Q
        H
    End Enum
End Namespace

Namespace Global.Gma.QrCodeNet.Encoding.Windows.Render
    Public Enum QuietZoneModules
        Zero = 0
        Two = 2
        Four = 4
    End Enum
End Namespace

Namespace Global.Gma.QrCodeNet.Encoding.Windows.Forms
    Public Class QrCodeImgControl
        Inherits PictureBox

        ' Pixels per module of the drawn image.
        Private Const Modulo As Integer = 3

        Public Property ErrorCorrectLevel As ErrorCorrectionLevel = ErrorCorrectionLevel.M
        Public Property QuietZoneModule As Render.QuietZoneModules = Render.QuietZoneModules.Two

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Image = Dibujar(value)
            End Set
        End Property

        Private Function Dibujar(Texto As String) As Bitmap
            If String.IsNullOrEmpty(Texto) Then Return Nothing
            Using Generador As New QRCodeGenerator()
                ' QRCoder's levels are in the same order: L, M, Q, H.
                Dim Datos = Generador.CreateQrCode(Texto, CType(CInt(ErrorCorrectLevel), QRCodeGenerator.ECCLevel))
                ' QRCoder's matrix holds a quiet zone of 4 modules a side; the control's own one replaces it.
                Dim Matriz = Datos.ModuleMatrix
                Dim Lado = Matriz.Count - 8
                Dim Margen = CInt(QuietZoneModule)
                Dim Imagen As New Bitmap((Lado + 2 * Margen) * Modulo, (Lado + 2 * Margen) * Modulo)
                Using G = Graphics.FromImage(Imagen)
                    G.Clear(Color.White)
                    For Y = 0 To Lado - 1
                        For X = 0 To Lado - 1
                            If Matriz(Y + 4)(X + 4) Then G.FillRectangle(Brushes.Black, (X + Margen) * Modulo, (Y + Margen) * Modulo, Modulo, Modulo)
                        Next
                    Next
                End Using
                Return Imagen
            End Using
        End Function
    End Class
End Namespace
