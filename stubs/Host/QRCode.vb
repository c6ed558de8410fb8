' Stand-in for the host's QR code helper (TORTERIO.QRCode.QRCode), drawn with the QRCoder package.
Namespace TORTERIO.QRCode

    Public Class QRCode

        Public Enum BorderSize
            None
        End Enum

        ''' <summary>A black-on-white QR code of text, centred on a white square of size pixels.</summary>
        Public Shared Function GetQRCode(text As String, size As Integer, border As BorderSize) As Bitmap
            Dim quietZone = border <> BorderSize.None
            Using generator As New QRCoder.QRCodeGenerator(), data = generator.CreateQrCode(text, QRCoder.QRCodeGenerator.ECCLevel.M)
                Dim modules = data.ModuleMatrix.Count - If(quietZone, 0, 8)
                Using code As New QRCoder.QRCode(data), image = code.GetGraphic(Math.Max(1, size \ modules), Color.Black, Color.White, quietZone)
                    Dim result As New Bitmap(Math.Max(size, image.Width), Math.Max(size, image.Height))
                    Using g = Graphics.FromImage(result)
                        g.Clear(Color.White)
                        g.DrawImageUnscaled(image, (result.Width - image.Width) \ 2, (result.Height - image.Height) \ 2)
                    End Using
                    Return result
                End Using
            End Using
        End Function

    End Class

End Namespace
