Option Explicit On
Imports System.IO

Module modMain

    'Global Constants, Variables and Functions go here
    Public Const PicWidth As Integer = 100
    Public Const PicHeight As Integer = 100
    Public ImageArray() As String

    ''' <summary>
    ''' Pictures are searched for in the program's folder and all its subfolders.
    ''' </summary>
    Private Path As String = Application.StartupPath
    Private Rand As New Random

    Private Function getImageArray(ByVal Path As String) As String()
        Dim Files As New List(Of String)

        'Define which file extensions we are looking through
        Dim AllowedExtensions As String() = {"bmp", "jpg", "jpeg", "png"}

        For Each FilePath As String In IO.Directory.GetFiles(Path, "*.*", SearchOption.AllDirectories)

            'Loop through all the extensions, break when found
            For Each Extension As String In AllowedExtensions
                ' The path is lowercased, so extensions match in any case; Exit For adds each file
                ' once.
                If FilePath.ToLower.EndsWith(Extension) Then
                    Files.Add(FilePath)
                    Exit For
                End If
            Next

        Next

        Return Files.ToArray
    End Function

    Public Sub initImageArray()
        'Fill the Global Array with an alphabetical container of strings
        ImageArray = getImageArray(Path)
    End Sub


    'Return Specified Image, Bitmap Resize to Correct Dimensions
    Public Function getNextPicture() As Image
        ' The upper bound is exclusive, giving 0 to Length - 1; with no pictures found, Length is
        ' 0 and indexing throws.
        Dim ImgIndex As Integer = Rand.Next(0, ImageArray.Length)
        'This array item is a string
        Dim ImgFromArray As String = ImageArray(ImgIndex)
        ' Every picture is scaled to 100 x 100 whatever its aspect ratio.
        'Bitmap(Filename, Image)=Resize
        Using Loaded As Image = System.Drawing.Image.FromFile(ImgFromArray)
            Return New System.Drawing.Bitmap(Loaded, PicWidth, PicHeight)
        End Using
    End Function

End Module
