Public Class Tile
    Public Picture As Image

    'Declaration of Private Variables Used Only in this Class
    Private Location As PointF
    Private Velocity As Point
    Private BounceWidth As Integer
    Private BounceHeight As Integer
    Private Angle As Integer
    Private RotatedSize As SizeF
    Private RotationPoint As PointF
    ''' <summary>
    ''' Shared so all tiles draw from one generator; separate time-seeded instances made in quick
    ''' succession could repeat the same values.
    ''' </summary>
    Private Shared Rand As New Random

    'Set Up A Tile That Bounces Around An Area Of The Given Size
    Public Sub New(ByVal Width As Integer, ByVal Height As Integer)
        BounceWidth = Width
        BounceHeight = Height
        'Start Somewhere Random Inside The Area, Moving On Both Axes
        Location = New PointF(Rand.Next(0, Width - PicWidth), Rand.Next(0, Height - PicHeight))
        Velocity = New Point(Rand.Next(1, 10), Rand.Next(1, 10))
        'Turn About The Centre Of The Piccy
        RotationPoint = New PointF(PicWidth / 2, PicHeight / 2)
        'Get The First Piccy
        Picture = getNextPicture()
    End Sub

    'Rotation takes place using Algebra, convert angle(degrees) to radians and store as decimal
    Private Function getRad(ByVal Angle As Integer) As Decimal
        Return CDec((Angle * Math.PI) / 180)
    End Function
    'Generalized rotation using algebra, used with getMatrix it transforms the given picture without ugly Math.cos(Math.PI(Angle/180))
    Private Function getRotatedSize() As SizeF
        Dim Rad As Decimal = getRad(Angle)
        Dim SinRad As Decimal = Math.Abs(Math.Sin(Rad)), CosRad As Decimal = Math.Abs(Math.Cos(Rad))
        ' Bounding box of the rotated picture: at 45 degrees, 100 * 0.707 + 100 * 0.707 gives
        ' about 141 pixels.
        Dim RotWidth As Decimal = (PicHeight * SinRad) + (PicWidth * CosRad)
        Dim RotHeight As Decimal = (PicWidth * CosRad) + (PicHeight * SinRad)

        Return New SizeF(CSng(RotWidth), CSng(RotHeight))
    End Function

    ''' <summary>
    ''' Direction flips only while moving toward an edge, so a tile still past it after turning is
    ''' not flipped back on the next update. Each hit releases the picture and loads a new one.
    ''' </summary>
    Public Sub update()
        'Update Rotation
        Angle += 10
        ' Angle advances 10 degrees per update and stays within 0 to 360.
        If Angle > 360 Then Angle = 0

        'Update Location
        Location += Velocity
        'Get Rotated Size
        RotatedSize = getRotatedSize()

        'Has Piccy Reached The Border
        If Velocity.X < 0 AndAlso Location.X <= 0 Then
            'Change Direction Horizontal
            Velocity.X = -Velocity.X
            'Get A New Piccy
            Picture.Dispose()
            Picture = getNextPicture()
        ElseIf Velocity.X > 0 AndAlso (Location.X + RotatedSize.Width) >= BounceWidth Then
            'Change Direction Horizontal
            Velocity.X = -Velocity.X
            'Get A New Piccy
            Picture.Dispose()
            Picture = getNextPicture()
        End If

        'Has Piccy Reached The Border
        If Velocity.Y < 0 AndAlso Location.Y <= 0 Then
            'Change Direction Vertical
            Velocity.Y = -Velocity.Y
            'Get A New Piccy
            Picture.Dispose()
            Picture = getNextPicture()
        ElseIf Velocity.Y > 0 AndAlso (Location.Y + RotatedSize.Width) >= BounceHeight Then
            'Change Direction Vertical
            Velocity.Y = -Velocity.Y
            'Get A New Piccy
            Picture.Dispose()
            Picture = getNextPicture()
        End If

    End Sub
    'Get the matrix 
    Public Function getMatrix() As System.Drawing.Drawing2D.Matrix
        ' Offsets the 100 x 100 picture to the middle of its rotated bounding box; at 45 degrees,
        ' (141 - 100) / 2 is about 20 pixels.
        Dim LocationX As Decimal = CDec(Location.X + ((RotatedSize.Width - PicWidth) / 2)), LocationY As Decimal = CDec(Location.Y + ((RotatedSize.Width - PicHeight) / 2))
        Dim ReturnValue As New System.Drawing.Drawing2D.Matrix
        ReturnValue.Translate(CSng(LocationX), CSng(LocationY))
        ReturnValue.RotateAt(Angle, RotationPoint)
        Return ReturnValue
    End Function

End Class
