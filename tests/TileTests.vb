Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports ScreenSaver
Imports Xunit

Public Class TileTests

    <Fact>
    Public Sub TileTurnsAndBouncesInsideItsArea()
        ' Each run uses a fresh, randomly named temporary folder, which is deleted at the end.
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim Files As New List(Of String)
        ' Two small solid-colour PNGs, red and blue, are written so that the picture list holds
        ' two real, loadable files.
        For Each Colour As Color In {Color.Red, Color.Blue}
            Files.Add(Path.Combine(Folder, Colour.Name & ".png"))
            Using Picture As New Bitmap(20, 20)
                Graphics.FromImage(Picture).Clear(Colour)
                Picture.Save(Files.Last, ImageFormat.Png)
            End Using
        Next
        ' The picture list is replaced before the Tile is created, so it is in place for the
        ' constructor and for every update.
        modMain.ImageArray = Files.ToArray

        Const AreaWidth As Integer = 300, AreaHeight As Integer = 200, Slack As Integer = 50
        Dim T As New Tile(AreaWidth, AreaHeight)
        Dim PictureChanges As Integer = 0, Xs As New List(Of Single), Ys As New List(Of Single)
        For I As Integer = 1 To 1000
            ' The picture is kept by reference: a different reference after update means a new
            ' Image object was loaded.
            Dim Before As Image = T.Picture
            T.update()
            If T.Picture IsNot Before Then
                PictureChanges += 1
                ' The replaced picture is released.
                Assert.Throws(Of ArgumentException)(Function() Before.Width)
            End If

            Dim Matrix As Drawing2D.Matrix = T.getMatrix()
            If I <= 35 Then
                ' Each update turns the picture another 10 degrees, up to 350 (update lets Angle stand at 360 for one update before 0).
                Dim Degrees As Double = Math.Atan2(Matrix.Elements(1), Matrix.Elements(0)) * 180 / Math.PI
                ' For example, at I = 20 the angle is 200, and (200 + 180) Mod 360 - 180 gives
                ' -160, the value Atan2 reports; the last argument compares to one decimal place.
                Assert.Equal((I * 10 + 180) Mod 360 - 180, Degrees, 1)
            End If
            ' The picture's corners are mapped through the matrix to where they land in the area;
            ' over 1000 updates, their extremes show how far the tile travelled.
            Dim Corners As PointF() = {New PointF(0, 0), New PointF(PicWidth, 0), New PointF(0, PicHeight), New PointF(PicWidth, PicHeight)}
            Matrix.TransformPoints(Corners)
            Xs.AddRange(Corners.Select(Function(Corner) Corner.X))
            Ys.AddRange(Corners.Select(Function(Corner) Corner.Y))
        Next
        ' It reaches every edge, and passes none by more than a step and the rotated box's growth.
        Assert.InRange(Xs.Min, -Slack, 1)
        Assert.InRange(Xs.Max, AreaWidth - 1, AreaWidth + Slack)
        Assert.InRange(Ys.Min, -Slack, 1)
        Assert.InRange(Ys.Max, AreaHeight - 1, AreaHeight + Slack)
        Assert.True(PictureChanges > 0, "a bounce loads a new picture")
        Directory.Delete(Folder, True)
    End Sub

End Class
