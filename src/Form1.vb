''' <summary>
''' Animates line drawings into bmp1, which PictureBox1 displays; a click on the picture starts
''' Timer1, and each tick advances the whole picture by one step. Each tick bounces three colour
''' channels and two endpoints, k and w, then draws the k–w segment in the current colour. It also
''' moves a centre (px, py) and draws a segment along a circle of radius r around it, stepping
''' through the palette in penx, peny and penz. That palette is filled by Form1_Paint, so until a
''' paint has run the array entries are still 0 and those segments come out black.
''' </summary>
Public Class Form1
    Dim lkx, lky, lwx, lwy, p2x, p2y, lp2x, lp2y As Integer
    ''' <summary>
    ''' dclr1..dclr3 are the per-tick colour steps, r is the circle radius and dang is the angle
    ''' step in radians.
    ''' </summary>
    Dim dclr1 = 3, dclr2 = 2, dclr3 = 1, r = 100, dang As Single = 0.02
    Dim ang, ang2 As Single
    Dim dr = 1
    Dim i = 1
    Dim px As Integer = 600, py As Integer = 300, dpx = 4, dpy = 2
    Dim my As Integer = 1000, mx As Integer = 400
    Dim ddy = 1.1, ddx = 2.8
    Dim Rlimit As Integer = 1200, Llimit As Integer = 550
    Dim bmp1 As New Bitmap(2000, 1000)
    Dim bmp2 As New Bitmap(100, 100)
    Dim clr1, clr2, px2, py2 As Integer
    Dim clr3 = 150, kx = 300, ky = 500, dkx = 2, dky = 1, wx = 100, wy = 190
    ''' <summary>
    ''' Index 0 is never used; ticks read indices 1 to 9 as red, green and blue.
    ''' </summary>
    Dim penx(10), peny(10), penz(10) As Integer
    Dim g1 As Graphics = Graphics.FromImage(bmp1)
    Dim g2 As Graphics = Graphics.FromImage(bmp2)
    Dim pen1 As New Pen(Color.FromArgb(0, 0, 0)),
        pen2 As New Pen(Color.FromArgb(0, 255, 0)),
        pen3 As New Pen(Color.FromArgb(0, 0, 255)),
        pen4 As New Pen(Color.FromArgb(255, 255, 0)),
        pen5 As New Pen(Color.FromArgb(255, 127, 255)),
        pen6 As New Pen(Color.FromArgb(255, 127, 0)),
        pen7 As New Pen(Color.FromArgb(0, 255, 255)),
        pen8 As New Pen(Color.FromArgb(63, 127, 0)),
        pen9 As New Pen(Color.FromArgb(127, 0, 0))
    Dim b11 = 0, b12 As Integer, b13 As Integer, b21 As Integer,
        b22 = 255, b23 As Integer, b31 As Integer, b32 As Integer,
        b33 = 255, b41 = 255, b42 = 255, b43 As Integer, b51 = 255,
        b52 = 127, b53 = 255, b61 = 255, b62 = 127, b63 As Integer,
        b71 As Integer, b72 = 255, b73 = 255, b81 = 63, b82 = 127,
        b83 As Integer, b91 = 127, b92 As Integer, b93 As Integer
    Dim brush1 As New SolidBrush(Color.FromArgb(0, 0, 0)),
        brush2 As New SolidBrush(Color.FromArgb(0, 255, 0)),
        brush3 As New SolidBrush(Color.FromArgb(0, 0, 255)),
        brush4 As New SolidBrush(Color.FromArgb(255, 255, 0)),
        brush5 As New SolidBrush(Color.FromArgb(255, 127, 255)),
        brush6 As New SolidBrush(Color.FromArgb(255, 127, 0)),
        brush7 As New SolidBrush(Color.FromArgb(0, 255, 255)),
        brush8 As New SolidBrush(Color.FromArgb(63, 127, 0)),
        brush9 As New SolidBrush(Color.FromArgb(127, 0, 0))
    Public Sub New()
        InitializeComponent()
        ' Timer1_tick has no Handles clause, so this line is what connects it to the timer.
        AddHandler Timer1.Tick, AddressOf timer1_tick
    End Sub
    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint, PictureBox1.Paint
        penx(1) = 255
        peny(1) = 0
        penz(1) = 0
        penx(2) = 0
        peny(2) = 255
        penz(2) = 0
        penx(3) = 0
        peny(3) = 0
        penz(3) = 255
        penx(4) = 255
        peny(4) = 255
        penz(4) = 0
        penx(5) = 255
        peny(5) = 127
        penz(5) = 255
        penx(6) = 255
        peny(6) = 127
        penz(6) = 0
        penx(7) = 0
        peny(7) = 255
        penz(7) = 255
        penx(8) = 63
        peny(8) = 127
        penz(8) = 0
        penx(9) = 127
        peny(1) = 0
        penz(1) = 0
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' The only place the timer is switched on.
        Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' One step of the picture, drawn into bmp1: a channel or coordinate that would leave its range
    ''' turns back.
    ''' </summary>
    Private Sub timer1_tick(sender As Object, e As EventArgs)
        ' A step is reversed when it would go past the range, before it is applied, so a channel
        ' stays within 0..255. For example, clr1 rises 0, 3, …, 255 and then 252.
        If clr1 + dclr1 < 0 OrElse clr1 + dclr1 > 255 Then dclr1 = -dclr1
        If clr2 + dclr2 < 0 OrElse clr2 + dclr2 > 255 Then dclr2 = -dclr2
        If clr3 + dclr3 < 0 OrElse clr3 + dclr3 > 255 Then dclr3 = -dclr3
        clr1 += dclr1
        clr2 += dclr2
        clr3 += dclr3
        ' The k and w endpoints bounce inside 0..mx by 0..my.
        If kx + dkx < 0 OrElse kx + dkx > mx Then dkx = -dkx
        If ky + dky < 0 OrElse ky + dky > my Then dky = -dky
        If wx + ddx < 0 OrElse wx + ddx > mx Then ddx = -ddx
        If wy + ddy < 0 OrElse wy + ddy > my Then ddy = -ddy
        kx += dkx
        ky += dky
        wx += ddx
        wy += ddy
        ' Draws the previous segment over in black before the endpoints move on. On the first tick
        ' the previous endpoints are all 0.
        g1.DrawLine(pen1, lkx, lky, lwx, lwy)
        lkx = kx
        lky = ky
        lwx = wx
        lwy = wy
        Using kwpen As New Pen(Color.FromArgb(clr1, clr2, clr3))
            g1.DrawLine(kwpen, lkx, lky, lwx, lwy)
        End Using
        ' The centre stays within Llimit..Rlimit horizontally, which is narrower than the k and w
        ' range.
        If px + dpx < Llimit OrElse px + dpx > Rlimit Then dpx = -dpx
        If py + dpy < 0 OrElse py + dpy > my Then dpy = -dpy
        px += dpx
        py += dpy
        ang += dang
        ' The result rounds to Integer. On the first tick px is 604 and ang is 0.02, so p2x is 604
        ' + 99.98 ≈ 704.
        p2x = px + r * Math.Cos(ang)
        p2y = py + r * Math.Sin(ang)
        ' lp2x is 0 only before the first step: P2 never comes near x 0.
        If lp2x <> 0 Then
            Using p2pen As New Pen(Color.FromArgb(penx(i), peny(i), penz(i)))
                g1.DrawLine(p2pen, lp2x, lp2y, p2x, p2y)
            End Using
        End If
        lp2x = p2x
        lp2y = p2y
        ' Cycles i through 1 to 9, so 9 wraps to 1.
        i = i Mod 9 + 1
        ' Assigning the image on every tick makes the picture box show the updated bitmap.
        PictureBox1.Image = bmp1
    End Sub
End Class
