' Stand-in for the maker's Utilities library: TIFF work with System.Drawing.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace Imaging

    Public Interface ITiffConverter
        ReadOnly Property HasValidFilesToConvert As Boolean
        Function Convert() As Byte()
    End Interface

    ''' <summary>
    ''' A page image file under the root folder that the resource option names.
    ''' </summary>
    Public Class ImageFileHandler
        Implements Contracts.IFileHandler(Of Byte())

        Public Sub New(ByVal relativePath As String, ByVal fileName As String, ByVal keys As OptionKeys.ResourceKeys)
            Me.RelativePath = relativePath
            Me.FileName = fileName
            AbsolutePath = Path.Combine(If(Repository.Options.Value(keys.ResourcePath), String.Empty), relativePath, fileName)
        End Sub

        Public ReadOnly Property FileName As String Implements Contracts.IFileHandler(Of Byte()).FileName
        Public ReadOnly Property AbsolutePath As String Implements Contracts.IFileHandler(Of Byte()).AbsolutePath
        Public ReadOnly Property RelativePath As String Implements Contracts.IFileHandler(Of Byte()).RelativePath

        Public Function Store() As Byte() Implements Contracts.IFileHandler(Of Byte()).Store
            Throw New NotSupportedException("Page images are only read.")
        End Function

        Public Function Retrieve() As Byte() Implements Contracts.IFileHandler(Of Byte()).Retrieve
            Return File.ReadAllBytes(AbsolutePath)
        End Function
    End Class

    ''' <summary>
    ''' Writes every frame of the given images, in order, as one multi-page TIFF.
    ''' </summary>
    Public MustInherit Class ATiffConverter
        Implements ITiffConverter

        Public MustOverride ReadOnly Property HasValidFilesToConvert As Boolean Implements ITiffConverter.HasValidFilesToConvert
        Protected MustOverride Function Sources() As IEnumerable(Of Byte())

        Public Function Convert() As Byte() Implements ITiffConverter.Convert
            Dim codec = ImageCodecInfo.GetImageEncoders().First(Function(c) c.MimeType = "image/tiff")
            Dim pages As New List(Of Image)
            Try
                For Each source In Sources()
                    Using img = Image.FromStream(New MemoryStream(source))
                        For frame = 0 To img.GetFrameCount(FrameDimension.Page) - 1
                            img.SelectActiveFrame(FrameDimension.Page, frame)
                            pages.Add(New Bitmap(img))
                        Next
                    End Using
                Next
                Using output As New MemoryStream
                    pages(0).Save(output, codec, Parameters(EncoderValue.MultiFrame))
                    For Each page In pages.Skip(1)
                        pages(0).SaveAdd(page, Parameters(EncoderValue.FrameDimensionPage))
                    Next
                    pages(0).SaveAdd(Parameters(EncoderValue.Flush))
                    Return output.ToArray()
                End Using
            Finally
                For Each page In pages
                    page.Dispose()
                Next
            End Try
        End Function

        Private Shared Function Parameters(ByVal value As EncoderValue) As EncoderParameters
            Dim result As New EncoderParameters(1)
            result.Param(0) = New EncoderParameter(Encoder.SaveFlag, CLng(value))
            Return result
        End Function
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
