''' <summary>
''' Drives frmMain as the program starts it, with the camera stand-in watching a folder of its own.
''' Modal boxes are answered by a timer that closes them and keeps their captions.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    Private m_folder As String = Path.Combine(Path.GetTempPath(), "camera-" & Guid.NewGuid().ToString("N"))
    Private m_form As frmMain
    Private m_boxes As New List(Of String)
    Private WithEvents m_answer As New Timer() With {.Interval = 50}

    Public Sub New()
        Dim info As ProviderInfo = ProviderInfo.GetInstance()
        info.provName = "camera"
        info.provID = "CaoProv.Samples.Camera"
        info.provMachine = ""
        info.provParam = "Dir=" & m_folder
        Directory.CreateDirectory(m_folder)
        m_form = New frmMain()
        m_form.Show()
        m_answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_form.IsDisposed Then m_form.menuExit.PerformClick()
        m_answer.Stop()
        Directory.Delete(m_folder, True)
    End Sub

    Private Sub m_answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_answer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box IsNot m_form AndAlso box.Visible Then
                m_boxes.Add(box.Text)
                box.Close()
            End If
        Next
    End Sub

    ''' <summary>Pumps messages until the condition holds or five seconds pass.</summary>
    Private Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As Date = Now.AddSeconds(5)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Private Sub Pump(ByVal ms As Integer)
        Dim limit As Date = Now.AddMilliseconds(ms)
        WaitFor(Function() Now > limit)
    End Sub

    Private Shared Function Picture(ByVal width As Integer) As Byte()
        Using bmp As New Drawing.Bitmap(width, 10), stream As New MemoryStream()
            bmp.Save(stream, Drawing.Imaging.ImageFormat.Bmp)
            Return stream.ToArray()
        End Using
    End Function

    Private Sub Snap(ByVal name As String, ByVal bytes As Byte())
        File.WriteAllBytes(Path.Combine(m_folder, name), bytes)
    End Sub

    Private Function Started() As Boolean
        m_form.btnStart.PerformClick()
        Return Not m_form.btnStart.Enabled AndAlso m_form.btnStop.Enabled
    End Function

    Private Function Events() As Integer
        Return (m_form.txtLog.Text.Length - m_form.txtLog.Text.Replace("イベントが発生しました", "").Length) \ "イベントが発生しました".Length
    End Function

    <Fact>
    Public Sub StartShowsEngineLineWithOnlyStartEnabled()
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("CAOエンジンを生成しました")))
        Assert.True(m_form.btnStart.Enabled)
        Assert.False(m_form.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub CameraEventIsLoggedAndShownWithTheTrackbarValue()
        Assert.True(Started())
        Assert.Contains("プロバイダに接続しました", m_form.txtLog.Text)
        Snap("first.bmp", Picture(40))
        Assert.True(WaitFor(Function() Events() = 1))
        Assert.Contains("first.bmp Threshold=10", m_form.txtLog.Text)
        Assert.Equal(40, m_form.pctBox.Image.Width)
    End Sub

    <Fact>
    Public Sub SensitivityReachesStatusBarAndCamera()
        Assert.True(Started())
        m_form.barThreshold.Value = 25
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m_form.barThreshold, {EventArgs.Empty})
        Assert.Equal("感度を25に変更しました", m_form.stsBar.Panels(0).Text)
        Snap("second.bmp", Picture(20))
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("second.bmp Threshold=25")))
    End Sub

    <Fact>
    Public Sub StopReleasesTheCamera()
        Assert.True(Started())
        m_form.btnStop.PerformClick()
        Assert.True(m_form.btnStart.Enabled)
        Assert.Contains("プロバイダを開放しました", m_form.txtLog.Text)
        Snap("late.bmp", Picture(20))
        Pump(600)
        Assert.Equal(0, Events())
        Assert.Empty(m_boxes)
    End Sub

    <Fact>
    Public Sub ExitReleasesMonitoringAndCloses()
        Assert.True(Started())
        m_form.menuExit.PerformClick()
        Assert.True(m_form.IsDisposed)
        Snap("late.bmp", Picture(20))
        Pump(600)
        Assert.Empty(m_boxes)
    End Sub

    <Fact>
    Public Sub ProviderThatCannotBeConnectedShowsErrorAndStaysStopped()
        ProviderInfo.GetInstance().provID = "CaoProv.Samples.Other"
        Assert.False(Started())
        Assert.Equal({"CAOエラー"}, m_boxes)
        Assert.Contains("プロバイダに接続できません", m_form.txtLog.Text)
        Assert.False(m_form.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub FileThatIsNoPictureShowsErrorAndReleasesMonitoring()
        Assert.True(Started())
        Snap("broken.bmp", Text.Encoding.ASCII.GetBytes("not a picture"))
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("イベント受付に失敗しました")))
        Assert.Equal({"警告"}, m_boxes)
        Assert.True(m_form.btnStart.Enabled)
        Assert.False(m_form.btnStop.Enabled)
        Snap("next.bmp", Picture(20))
        Pump(600)
        Assert.Equal(1, Events())
    End Sub

End Class
