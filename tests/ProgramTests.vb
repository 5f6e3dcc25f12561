''' <summary>
''' The start and the drawing; one class, so that xunit runs these Windows Forms tests one at a time.
''' </summary>
Public Class ProgramTests
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Field(form As WindowsApplication69.Form1, name As String) As Object
        Return GetType(WindowsApplication69.Form1).GetField(name, Hidden).GetValue(form)
    End Function

    Private Shared Function Member(form As WindowsApplication69.Form1, name As String) As Object
        Return GetType(WindowsApplication69.Form1).GetProperty(name, Hidden).GetValue(form)
    End Function

    ''' <summary>Raises Timer1.Tick as the running timer would.</summary>
    Private Shared Sub Tick(form As WindowsApplication69.Form1)
        GetType(Timer).GetMethod("OnTick", Hidden).Invoke(Member(form, "Timer1"), {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartMakesForm1TheMainFormAndSavesSettingsOnExit()
        Dim appType = GetType(WindowsApplication69.Form1).Assembly.GetType("WindowsApplication69.My.MyApplication")
        Dim app = CType(Activator.CreateInstance(appType), WindowsFormsApplicationBase)
        appType.GetMethod("OnCreateMainForm", Hidden).Invoke(app, Nothing)
        Assert.IsType(Of WindowsApplication69.Form1)(appType.GetProperty("MainForm", Hidden).GetValue(app))
        Assert.True(app.SaveMySettingsOnExit)
    End Sub

    <Fact>
    Public Sub ClickStartsTheTimerAndTicksDrawTheLineAndTheTrail()
        Using form As New WindowsApplication69.Form1()
            form.Show()
            Dim picture As PictureBox = Member(form, "PictureBox1")
            picture.Refresh()
            GetType(Control).GetMethod("OnClick", Hidden).Invoke(picture, {EventArgs.Empty})
            Dim timer As Timer = Member(form, "Timer1")
            Assert.True(timer.Enabled)
            timer.Enabled = False
            For n = 1 To 20
                Tick(form)
            Next
            Dim image As Bitmap = picture.Image
            ' 0, 0, 150 drift by 3, 2, 1 a tick; K moved by 2, 1 a tick, and its line of the tick before is black.
            Assert.Equal(Color.FromArgb(60, 40, 170), image.GetPixel(Field(form, "lkx"), Field(form, "lky")))
            Assert.Equal(Color.FromArgb(0, 0, 0), image.GetPixel(Field(form, "lkx") - 2, Field(form, "lky") - 1))
            ' The 20th tick draws the trail in the pen table's colour 2, which Paint filled.
            Assert.Equal(Color.FromArgb(0, 255, 0), image.GetPixel(Field(form, "lp2x"), Field(form, "lp2y")))
        End Using
    End Sub

    <Fact>
    Public Sub TrailStartsAtP2AndPointsAndColoursTurnBackAtTheirLimits()
        Using form As New WindowsApplication69.Form1()
            Tick(form)
            ' P2's first position is (704, 304): nothing is drawn on the way to it from the corner.
            Dim image As Bitmap = Member(form, "PictureBox1").Image
            For x = 401 To 700
                For y = x * 304 \ 704 - 1 To x * 304 \ 704 + 1
                    Assert.Equal(0, image.GetPixel(x, y).A)
                Next
            Next
            ' Every one of these reaches a limit within the ticks.
            Dim ranges = {("kx", 0, 400), ("ky", 0, 1000), ("wx", 0, 400), ("wy", 0, 1000), ("px", 550, 1200),
                          ("py", 0, 1000), ("clr1", 0, 255), ("clr2", 0, 255), ("clr3", 0, 255)}
            For n = 1 To 1000
                Tick(form)
                For Each range In ranges
                    Assert.InRange(CDbl(Field(form, range.Item1)), range.Item2, range.Item3)
                Next
            Next
        End Using
    End Sub
End Class
