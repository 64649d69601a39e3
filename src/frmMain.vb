Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Public Class frmMain


    'Top Level Declarations

    'Our nifty class declarations for all of the images
    Private PicContainer As New List(Of Tile)

    'The Border Rectangle at the Main Form
    Private BorderRect As New Rectangle(0, 0, PicWidth, PicHeight)
    'The Pen with which the BorderRect is drawn
    Private BorderPen As Pen = Pens.White


    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Set style to allow for Double Buffering
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' Paint clears and redraws every tile each frame; drawing to an off-screen buffer keeps
        ' that from flickering.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)

        'Create the Image Array
        initImageArray()

        'Create our tile objects to fill the screen:
        For I As Integer = 0 To 10
            ' Loop bounds are inclusive, so 0 To 10 creates 11 tiles.
            PicContainer.Add(New Tile(Width, Height))
        Next
    End Sub

    ''' <summary>
    ''' Ends by calling Invalidate, which queues the next paint, so the animation runs through this
    ''' handler alone.
    ''' </summary>
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        'Go thru and redraw each image
        Dim t As Tile
        ' Each tile moves before it is drawn, so every paint advances the animation one step.
        For Each t In PicContainer
            'Update Image Variables So Next Draw Occurs At The Correct Place
            t.update()
            'Apply te transfrmations in the matrix t.getMatrix
            ' The Transform setter copies the matrix, so it is released at once.
            Using Matrix As System.Drawing.Drawing2D.Matrix = t.getMatrix
                e.Graphics.Transform = Matrix
            End Using
            e.Graphics.DrawImageUnscaled(t.Picture, 0, 0)
            e.Graphics.DrawRectangle(BorderPen, BorderRect)
        Next
        'Call Invalidate to force another paint
        Invalidate()

    End Sub

    ''' <summary>
    ''' End stops the program at once; no closing events run.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        End
    End Sub

    Private Sub frmMain_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        End
    End Sub

End Class
