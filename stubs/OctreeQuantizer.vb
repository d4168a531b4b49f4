' Stand-in for the ImageQuantization library, which can't be had: the octree quantizer that
' 2142SigGen calls before saving a GIF. The work is handed to SixLabors.ImageSharp.
Imports System.Drawing
Imports System.IO
Imports SixLabors.ImageSharp.Formats.Png
Imports SixLabors.ImageSharp.Processing.Processors.Quantization

Namespace ImageQuantization

    Public Class OctreeQuantizer

        Private ReadOnly maxColors As Integer
        Private ReadOnly maxColorBits As Integer

        Public Sub New(ByVal maxColors As Integer, ByVal maxColorBits As Integer)
            Me.maxColors = maxColors
            Me.maxColorBits = maxColorBits
        End Sub

        'Returns an 8-bit paletted copy of the image with at most maxColors colours
        Public Function Quantize(ByVal source As Image) As Bitmap
            Using original As New MemoryStream
                source.Save(original, Imaging.ImageFormat.Png)
                original.Position = 0
                Dim paletted As New MemoryStream
                Using image = SixLabors.ImageSharp.Image.Load(original)
                    Dim encoder As New PngEncoder With {
                        .ColorType = PngColorType.Palette,
                        .BitDepth = CType(maxColorBits, PngBitDepth),
                        .Quantizer = New SixLabors.ImageSharp.Processing.Processors.Quantization.OctreeQuantizer(New QuantizerOptions With {.MaxColors = maxColors})
                    }
                    image.Save(paletted, encoder)
                End Using
                paletted.Position = 0
                Return New Bitmap(paletted)
            End Using
        End Function

    End Class

End Namespace
