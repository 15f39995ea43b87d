''' <summary>
''' Converts one image file to another format: the constructor loads the file and maps a format name
''' to an ImageFormat, then Convert writes a copy beside the original with its extension swapped to
''' that name. Success reports whether that write finished.
''' </summary>
Public Class cConvert

    'Declare variables.
    Private _image As Image
    Private _imgformat As System.Drawing.Imaging.ImageFormat
    Private _imagefilename As String
    Private _imgformatasstring As String
    ''' <summary>
    ''' Starts False and is set True only after Convert saves without an exception; nothing resets
    ''' it.
    ''' </summary>
    Private _success As Boolean
    Public ReadOnly Property Success() As Boolean
        Get
            Success = _success
        End Get
    End Property

    Public Sub New(ByVal ImageFileName As String, ByVal imgFormat As String)
        _imagefilename = ImageFileName
        _image = Image.FromFile(ImageFileName)
        _imgformatasstring = imgFormat
        ' Matching is case-sensitive, so only the listed spellings are accepted; "pNg" falls
        ' through to the unsupported branch.
        Select Case imgFormat
            Case "png", "Png", "PNG"
                _imgformat = Imaging.ImageFormat.Png
            Case "jpg", "Jpeg", "Jpg", "jpeg", "JPEG", "JPG"
                _imgformat = Imaging.ImageFormat.Jpeg
            Case "bmp", "Bmp", "BMP"
                _imgformat = Imaging.ImageFormat.Bmp
            Case "tiff", "Tiff", "Tif", "tif", "TIFF", "TIF"
                _imgformat = Imaging.ImageFormat.Tiff
            Case "gif", "Gif", "GIF"
                _imgformat = Imaging.ImageFormat.Gif
            Case "Emf", "emf", "EMF"
                _imgformat = Imaging.ImageFormat.Emf
            Case "Wmf", "wmf", "WMF"
                _imgformat = Imaging.ImageFormat.Wmf
            ' _imgformat stays Nothing here, so a later Convert call fails inside its Try and
            ' Success remains False.
            Case Else
                MsgBox(imgFormat & ": Unsupported image format.")
        End Select
    End Sub

    Public Sub Convert()
        'Converts image and save with her new name and ex.
        Try
            ' The extension is taken from the name as typed, so "C:\pics\cat.png" with "Jpeg"
            ' becomes "C:\pics\cat.Jpeg".
            Dim NewImageFile As String = System.IO.Path.ChangeExtension(_imagefilename, _imgformatasstring)
            _image.Save(NewImageFile, _imgformat)

            MessageBox.Show(NewImageFile + " saved ok.", "Converting OK.")
            _success = True
        Catch ex As Exception
            MsgBox("Error when trying to convert image.")
        End Try

    End Sub

End Class
