Imports System.Diagnostics
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports ScreenSaver
Imports Xunit

Public Class ProgramTests

    ' Starts a copy of the built program, with mono, in a folder of its own whose only pictures
    ' sit in a subfolder with upper-case extensions beside a stray text file, and ends it with a
    ' key, then with a mouse button.
    <Fact>
    Public Sub ProgramShowsFoundPicturesUntilAKeyOrAClick()
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim Built As String = GetType(Tile).Assembly.Location
        Dim Program As String = Path.Combine(Folder, Path.GetFileName(Built))
        File.Copy(Built, Program)
        If File.Exists(Built & ".config") Then File.Copy(Built & ".config", Program & ".config")
        Dim Pictures As String = Directory.CreateDirectory(Path.Combine(Folder, "Holiday")).FullName
        Using Picture As New Bitmap(40, 30)
            Graphics.FromImage(Picture).Clear(Color.Orange)
            Picture.Save(Path.Combine(Pictures, "beach.PNG"), ImageFormat.Png)
            Picture.Save(Path.Combine(Pictures, "sea.JPG"), ImageFormat.Jpeg)
        End Using
        File.WriteAllText(Path.Combine(Pictures, "notes.txt"), "not a picture")

        ' The pointer is moved over the window first: with no window manager, it holds the focus.
        For Each Input As String In {"mousemove 100 100 key space", "mousemove 100 100 click 1"}
            Dim Running As Process = Process.Start(New ProcessStartInfo("mono", """" & Program & """") With {.UseShellExecute = False, .WorkingDirectory = Folder})
            Try
                Assert.False(Running.WaitForExit(5000), "the program keeps running")
                Process.Start("xdotool", Input).WaitForExit()
                Assert.True(Running.WaitForExit(10000), "the program ends on " & Input)
                Assert.Equal(0, Running.ExitCode)
            Finally
                If Not Running.HasExited Then Running.Kill()
            End Try
        Next
        Directory.Delete(Folder, True)
    End Sub

End Class
