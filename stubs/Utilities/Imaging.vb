' Stand-in for the maker's Utilities library: TIFF work; System.Drawing reads the page images,
' the NuGet package BitMiracle.LibTiff.NET writes the multi-page TIFF.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports BitMiracle.LibTiff.Classic

Namespace Imaging

    Public Interface ITiffConverter
        ReadOnly Property HasValidFilesToConvert As Boolean
        Function Convert() As Byte()
    End Interface

    ''' <summary>
    ''' A page image file under the root folder that the resource option names.
    ''' </summary>
    Public Class ImageFileHandler

        Public Sub New(ByVal relativePath As String, ByVal fileName As String, ByVal keys As OptionKeys.ResourceKeys)
            AbsolutePath = Path.Combine(If(Repository.Options.Value(keys.ResourcePath), String.Empty), relativePath, fileName)
        End Sub

        Public ReadOnly Property AbsolutePath As String

        Public Function Retrieve() As Byte()
            Return File.ReadAllBytes(AbsolutePath)
        End Function
    End Class

    ''' <summary>
    ''' Writes every frame of the given images, in order, as one multi-page TIFF (RGB, LZW).
    ''' </summary>
    Public MustInherit Class ATiffConverter
        Implements ITiffConverter

        Public MustOverride ReadOnly Property HasValidFilesToConvert As Boolean Implements ITiffConverter.HasValidFilesToConvert
        Protected MustOverride Function Sources() As IEnumerable(Of Byte())

        Public Function Convert() As Byte() Implements ITiffConverter.Convert
            Using output As New MemoryStream
                Using writer As Tiff = Tiff.ClientOpen("merged", "w", output, New TiffStream)
                    For Each source In Sources()
                        Using img = Image.FromStream(New MemoryStream(source))
                            For frame = 0 To img.GetFrameCount(FrameDimension.Page) - 1
                                img.SelectActiveFrame(FrameDimension.Page, frame)
                                Using page As New Bitmap(img)
                                    WritePage(writer, page)
                                End Using
                            Next
                        End Using
                    Next
                End Using
                Return output.ToArray()
            End Using
        End Function

        ''' <summary>
        ''' One directory (page) of 8-bit RGB rows.
        ''' </summary>
        Private Shared Sub WritePage(ByVal tiff As Tiff, ByVal page As Bitmap)
            tiff.SetField(TiffTag.IMAGEWIDTH, page.Width)
            tiff.SetField(TiffTag.IMAGELENGTH, page.Height)
            tiff.SetField(TiffTag.SAMPLESPERPIXEL, 3)
            tiff.SetField(TiffTag.BITSPERSAMPLE, 8)
            tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB)
            tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
            tiff.SetField(TiffTag.COMPRESSION, Compression.LZW)
            tiff.SetField(TiffTag.ROWSPERSTRIP, page.Height)
            tiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)
            Dim data = page.LockBits(New Rectangle(0, 0, page.Width, page.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Try
                Dim stored(data.Stride - 1) As Byte, row(page.Width * 3 - 1) As Byte
                For y = 0 To page.Height - 1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, stored, 0, data.Stride)
                    For x = 0 To page.Width - 1
                        ' Stored as blue, green, red; written as red, green, blue.
                        row(x * 3) = stored(x * 3 + 2) : row(x * 3 + 1) = stored(x * 3 + 1) : row(x * 3 + 2) = stored(x * 3)
                    Next
                    tiff.WriteScanline(row, y)
                Next
            Finally
                page.UnlockBits(data)
            End Try
            tiff.WriteDirectory()
        End Sub
    End Class

    Public Class MultiPageTiffConverter
        Inherits ATiffConverter

        Private ReadOnly _handlers As New List(Of ImageFileHandler)

        Public Sub AddImageHandler(ByVal handler As ImageFileHandler)
            _handlers.Add(handler)
        End Sub

        ''' <summary>
        ''' True when at least one page file exists; missing files are left out of the TIFF.
        ''' </summary>
        Public Overrides ReadOnly Property HasValidFilesToConvert As Boolean
            Get
                Return _handlers.Any(Function(h) File.Exists(h.AbsolutePath))
            End Get
        End Property

        Protected Overrides Function Sources() As IEnumerable(Of Byte())
            Return _handlers.Where(Function(h) File.Exists(h.AbsolutePath)).Select(Function(h) h.Retrieve()).ToList()
        End Function
    End Class

    Public Class BinaryTiffConverter
        Inherits ATiffConverter

        Private ReadOnly _image As Byte()

        Public Sub New(ByVal image As Byte())
            _image = image
        End Sub

        Public Overrides ReadOnly Property HasValidFilesToConvert As Boolean
            Get
                Return _image IsNot Nothing AndAlso _image.Length > 0
            End Get
        End Property

        Protected Overrides Function Sources() As IEnumerable(Of Byte())
            Return {_image}
        End Function
    End Class

    Public Class ImageBase64Encoder
        Public Function Encode(ByVal image As Byte()) As String
            Return System.Convert.ToBase64String(image)
        End Function
    End Class

End Namespace
