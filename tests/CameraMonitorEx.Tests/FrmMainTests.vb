''' <summary>
''' Drives frmMain as the program starts it, with the camera stand-in watching a folder of its own.
''' Modal boxes are answered by a timer that keeps their captions and closes them, or hands them to
''' m_fill where a test has set it.
''' </summary>
Partial Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder here, since xUnit makes a new instance of the class for every
    ''' test; the constructor hands it to the camera through the Dir= option, so a folder left from
    ''' one test never feeds another.
    ''' </summary>
    Private m_folder As String = Path.Combine(Path.GetTempPath(), "camera-" & Guid.NewGuid().ToString("N"))
    Private m_form As frmMain
    ''' <summary>
    ''' Captions of the boxes the answer timer found, in the order it found them; tests compare this
    ''' list to tell which dialogs and message boxes appeared.
    ''' </summary>
    Private m_boxes As New List(Of String)
    ''' <summary>
    ''' When set, the timer passes each box to this instead of closing it; helpers set it just
    ''' before clicking a menu and clear it afterwards, because PerformClick only returns once the
    ''' modal box has closed.
    ''' </summary>
    Private m_fill As Action(Of Form)
    ''' <summary>
    ''' A Windows Forms timer still ticks inside the modal loop of a shown dialog and inside
    ''' WaitFor's DoEvents, so it can answer boxes while the test is blocked in PerformClick.
    ''' </summary>
    Private WithEvents m_answer As New Timer() With {.Interval = 50}

    Public Sub New()
        ' ProviderInfo is a single shared instance that outlives each test, so every field is
        ' reset here before the form is built; the provider settings tests expect the dialog to
        ' show exactly these values.
        Dim info As ProviderInfo = ProviderInfo.GetInstance()
        info.provName = "camera"
        info.provID = "CaoProv.Samples.Camera"
        info.provMachine = ""
        info.provParam = "Dir=" & m_folder
        ' The shared mail sender keeps its flag between tests, so a test that turned mail on
        ' through SetMail would otherwise send alerts in the next one.
        MailSender.GetInstance().sendFlag = False
        Directory.CreateDirectory(m_folder)
        m_form = New frmMain()
        ' Show rather than ShowDialog leaves the test thread free; messages are then handled only
        ' while WaitFor or a modal dialog pumps them.
        m_form.Show()
        m_answer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exit goes through the form's own shutdown unless a test has already closed the form,
        ' before the watched folder is deleted.
        If Not m_form.IsDisposed Then m_form.menuExit.PerformClick()
        m_answer.Stop()
        ' Recursive, because the save and provider tests create the saved and other subfolders
        ' inside it.
        Directory.Delete(m_folder, True)
    End Sub

    Private Sub m_answer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_answer.Tick
        ' ToList copies OpenForms first, because closing a box changes that collection while it is
        ' being walked.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' The main form is skipped and so is any form not yet visible, so a box is only
            ' handled once it is actually shown.
            If box IsNot m_form AndAlso box.Visible Then
                ' The caption is kept before the box is closed or filled, so it is recorded either
                ' way.
                m_boxes.Add(box.Text)
                If m_fill Is Nothing Then box.Close() Else m_fill(box)
            End If
        Next
    End Sub

    ''' <summary>Pumps messages until the condition holds or five seconds pass.</summary>
    Private Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' The condition is checked once more after the loop, so a result that arrives just at the
        ' limit still counts; DoEvents lets the camera's timer ticks and the form's handlers run
        ' on this thread.
        Dim limit As Date = Now.AddSeconds(5)
        Do Until condition() OrElse Now > limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Private Sub Pump(ByVal ms As Integer)
        ' A time condition makes WaitFor pump for a fixed span; 600 ms covers three 200 ms camera
        ' ticks, long enough for a stray event to have shown up.
        Dim limit As Date = Now.AddMilliseconds(ms)
        WaitFor(Function() Now > limit)
    End Sub

    ''' <summary>
    ''' The width tells pictures apart: Picture(40) gives a 40×10 bitmap, and the tests read it back
    ''' as pctBox.Image.Width = 40 or compare the saved bytes.
    ''' </summary>
    Private Shared Function Picture(ByVal width As Integer) As Byte()
        Using bmp As New Drawing.Bitmap(width, 10), stream As New MemoryStream()
            bmp.Save(stream, Drawing.Imaging.ImageFormat.Bmp)
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' A new file name in the watched folder makes the camera raise OnMessage once on its next
    ''' tick; because a name already seen is never raised again, each test uses fresh names.
    ''' </summary>
    Private Sub Snap(ByVal name As String, ByVal bytes As Byte())
        File.WriteAllBytes(Path.Combine(m_folder, name), bytes)
    End Sub

    Private Function Started() As Boolean
        m_form.btnStart.PerformClick()
        ' True only if the click left Start disabled and Stop enabled; a failed connection leaves
        ' Start enabled, and its error box is answered by the timer during the click.
        Return Not m_form.btnStart.Enabled AndAlso m_form.btnStop.Enabled
    End Function

    Private Function Events() As Integer
        ' Each received camera event writes this line once, so the count is the number of events
        ' the form accepted.
        Return Text.RegularExpressions.Regex.Matches(m_form.txtLog.Text, "イベントが発生しました").Count
    End Function

    <Fact>
    Public Sub StartShowsEngineLineWithOnlyStartEnabled()
        ' WaitFor is used because the engine line may only appear once the form has loaded.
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
        ' The camera message is the file name, a space, and the last variable text, so
        ' Threshold=10 shows that starting wrote the trackbar's initial value 10 to the Threshold
        ' variable.
        Assert.Contains("first.bmp Threshold=10", m_form.txtLog.Text)
        Assert.Equal(40, m_form.pctBox.Image.Width)
    End Sub

    <Fact>
    Public Sub SensitivityReachesStatusBarAndCamera()
        Assert.True(Started())
        m_form.barThreshold.Value = 25
        ' Setting Value does not raise Scroll, so the protected OnScroll is invoked through
        ' reflection, as a user's drag would do.
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m_form.barThreshold, {EventArgs.Empty})
        Assert.Equal("感度を25に変更しました", m_form.stsBar.Panels(0).Text)
        Snap("second.bmp", Picture(20))
        ' The new value reaches the camera as Threshold=25, which the next message carries after
        ' the file name.
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("second.bmp Threshold=25")))
    End Sub

    <Fact>
    Public Sub StopReleasesTheCamera()
        Assert.True(Started())
        m_form.btnStop.PerformClick()
        Assert.True(m_form.btnStart.Enabled)
        Assert.Contains("プロバイダを開放しました", m_form.txtLog.Text)
        Snap("late.bmp", Picture(20))
        ' Three ticks pass with no event, because releasing the controller stops the camera's
        ' timer; the empty box list shows that no error box appeared either.
        Pump(600)
        Assert.Equal(0, Events())
        Assert.Empty(m_boxes)
    End Sub

    <Fact>
    Public Sub ExitReleasesMonitoringAndCloses()
        Assert.True(Started())
        m_form.menuExit.PerformClick()
        Assert.True(m_form.IsDisposed)
        ' The file written after Exit must raise nothing, since the form is gone and the camera
        ' released.
        Snap("late.bmp", Picture(20))
        Pump(600)
        Assert.Empty(m_boxes)
    End Sub

    <Fact>
    Public Sub ProviderThatCannotBeConnectedShowsErrorAndStaysStopped()
        ' The camera rejects any other provider ID, so Start fails with exactly one CAOエラー box.
        ProviderInfo.GetInstance().provID = "CaoProv.Samples.Other"
        Assert.False(Started())
        Assert.Equal({"CAOエラー"}, m_boxes)
        Assert.Contains("プロバイダに接続できません", m_form.txtLog.Text)
        Assert.False(m_form.btnStop.Enabled)
    End Sub

    <Fact>
    Public Sub FileThatIsNoPictureShowsErrorAndReleasesMonitoring()
        Assert.True(Started())
        ' These bytes are no bitmap, so the form's handler fails while loading the picture; the
        ' test expects one 警告 box and monitoring released.
        Snap("broken.bmp", Text.Encoding.ASCII.GetBytes("not a picture"))
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("イベント受付に失敗しました")))
        Assert.Equal({"警告"}, m_boxes)
        Assert.True(m_form.btnStart.Enabled)
        Assert.False(m_form.btnStop.Enabled)
        Snap("next.bmp", Picture(20))
        Pump(600)
        ' The count stays at 1, because the event for broken.bmp was logged before the failure,
        ' and next.bmp arrives after the camera was released.
        Assert.Equal(1, Events())
    End Sub

End Class

''' <summary>Mail alerts through the SMTP server on this machine, which keeps messages in $MAILDIR.</summary>
Partial Public Class FrmMainTests

    ''' <summary>
    ''' A new address for each SetMail lets Delivered pick out this test's message among everything
    ''' the shared mail folder holds.
    ''' </summary>
    Private m_address As String

    ''' <summary>Makes the mail settings through 設定 > メール, as a user does, with a new address.</summary>
    Private Sub SetMail(ByVal server As String, ByVal attach As Boolean)
        m_address = "watch-" & Guid.NewGuid().ToString("N") & "@camera.example"
        m_fill = Sub(box)
                     Dim dialog As frmMailSetting = DirectCast(box, frmMailSetting)
                     dialog.chkMail.Checked = True
                     dialog.txtSMTP.Text = server
                     dialog.txtTo.Text = m_address
                     dialog.chkAttach.Checked = attach
                     dialog.btnOK.PerformClick()
                 End Sub
        ' The click returns only after the fill handler has pressed OK; m_boxes is then cleared so
        ' the settings dialog's own caption does not count in the test's assertions.
        m_form.menuMailSetting.PerformClick()
        m_fill = Nothing
        m_boxes.Clear()
    End Sub

    ''' <summary>The decoded base64 parts, text first, of the one message delivered to m_address.</summary>
    Private Function Delivered() As List(Of Byte())
        ' The server stores messages as files in the new subfolder of MAILDIR, and the X-RcptTo
        ' header names the recipient; exactly one must match.
        Dim found As String() = Directory.GetFiles(Path.Combine(Environment.GetEnvironmentVariable("MAILDIR"), "new")) _
            .Select(Function(f) File.ReadAllText(f)).Where(Function(t) t.Contains("X-RcptTo: " & m_address)).ToArray()
        Assert.Single(found)
        ' The subject is expected as a UTF-8 Q-encoded word, with every byte written as = and two
        ' upper-case hex digits, so a byte 0xAB becomes =AB.
        Assert.Contains("Subject: =?utf-8?Q?" & String.Concat(Text.Encoding.UTF8.GetBytes("異常発生").Select(Function(b) "=" & b.ToString("X2"))) & "?=", found(0))
        ' With CRs removed, blank lines separate each header block from the body that follows it,
        ' so a body always comes right after its headers.
        Dim blocks As String() = found(0).Replace(vbCr, "").Split({vbLf & vbLf}, StringSplitOptions.None)
        ' A block is decoded when the block before it declares base64 transfer encoding; starting
        ' at 1 keeps i - 1 valid, and the parts keep the message's order.
        Return Enumerable.Range(1, blocks.Length - 1).Where(Function(i) blocks(i - 1).ToLower().Contains("transfer-encoding: base64")) _
            .Select(Function(i) Convert.FromBase64String(blocks(i))).ToList()
    End Function

    <Fact>
    Public Sub MailAlertCarriesSubjectAndEventTimeAndReleasesMonitoring()
        SetMail("localhost", False)
        Assert.True(Started())
        ' One second of slack allows for a time in the body that has no fractions of a second.
        Dim before As Date = Now.AddSeconds(-1)
        Snap("alert.bmp", Picture(20))
        ' The mail alert releases monitoring, so Start becoming enabled again marks that the alert
        ' has been handled.
        Assert.True(WaitFor(Function() m_form.btnStart.Enabled))
        Assert.Equal("メールを送信しました", m_form.stsBar.Panels(0).Text)
        Assert.Equal({"実行結果"}, m_boxes)
        Dim parts As List(Of Byte()) = Delivered()
        ' With attach off, the text is the only base64 part.
        Assert.Single(parts)
        Dim body As String = Text.Encoding.UTF8.GetString(parts(0))
        Assert.EndsWith("に異変が生じました", body)
        ' The body is the event time followed by the fixed phrase, so removing the phrase leaves
        ' text that CDate parses as a time.
        Dim time As Date = CDate(body.Replace("に異変が生じました", ""))
        Assert.InRange(time, before, Now)
    End Sub

    <Fact>
    Public Sub MailAlertAttachesTheLatestPicture()
        Dim last As Byte() = Nothing
        ' The smaller picture comes last, so that leftovers of the larger one would show.
        For Each width As Integer In {40, 10}
            ' SetMail picks a new address each round, so Delivered finds only the second alert's
            ' message.
            SetMail("localhost", True)
            Assert.True(Started())
            last = Picture(width)
            Snap(width & ".bmp", last)
            Assert.True(WaitFor(Function() m_form.btnStart.Enabled))
        Next
        ' Index 1 is the attachment, since the text part comes first.
        Assert.Equal(last, Delivered()(1))
    End Sub

    <Fact>
    Public Sub MailServerThatRefusesShowsFailure()
        SetMail("127.0.0.2", True)
        Assert.True(Started())
        Snap("alert.bmp", Picture(20))
        Assert.True(WaitFor(Function() m_form.btnStart.Enabled))
        Assert.Equal("メール送信に失敗しました", m_form.stsBar.Panels(0).Text)
        Assert.Equal({"警告"}, m_boxes)
        ' The failed send has let go of the attachment, so the next alert can write it again.
        File.WriteAllBytes(Path.Combine(System.Windows.Forms.Application.StartupPath, "Temp.bmp"), Picture(20))
    End Sub

    <Fact>
    Public Sub MailSettingsCheckBoxTogglesFieldsAndCancelKeepsSettings()
        Dim enabled As New List(Of Boolean)
        m_fill = Sub(box)
                     Dim dialog As frmMailSetting = DirectCast(box, frmMailSetting)
                     ' The first entry reads the fields as the dialog opens, with mail off; the
                     ' second reads them after checking the box; the last uses And after
                     ' unchecking, so it is False unless every field stayed enabled.
                     For Each check As Boolean In {True, False}
                         enabled.Add(dialog.txtSMTP.Enabled Or dialog.txtFrom.Enabled Or dialog.txtTo.Enabled Or dialog.chkAttach.Enabled)
                         dialog.chkMail.Checked = check
                     Next
                     enabled.Add(dialog.txtSMTP.Enabled And dialog.txtFrom.Enabled And dialog.txtTo.Enabled And dialog.chkAttach.Enabled)
                     dialog.chkMail.Checked = True
                     dialog.txtSMTP.Text = "changed.example"
                     dialog.btnCancel.PerformClick()
                 End Sub
        m_form.menuMailSetting.PerformClick()
        Assert.Equal({False, True, False}, enabled)
        ' Cancel must keep both the flag and the server even though the box was checked and the
        ' server changed.
        Assert.False(MailSender.GetInstance().sendFlag)
        Assert.NotEqual("changed.example", MailSender.GetInstance().SMTPServer)
    End Sub

End Class

''' <summary>Saving the picture and the log, clearing the log, provider settings and the version box.</summary>
Partial Public Class FrmMainTests

    ''' <summary>Chooses the menu and answers Mono's save dialog with the name; other boxes are closed.</summary>
    Private Function SaveThrough(ByVal menu As MenuItem, ByVal name As String) As String
        ' The file goes into a saved subfolder of the test's own folder, which Dispose deletes.
        Dim saved As String = Path.Combine(Directory.CreateDirectory(Path.Combine(m_folder, "saved")).FullName, name)
        m_fill = Sub(box)
                     ' Warning boxes that follow the dialog are closed here; the answer timer has
                     ' already recorded their captions.
                     If box.Text <> "Save As" Then
                         box.Close()
                         Return
                     End If
                     Dim controls As IEnumerable(Of Control) = box.Controls.Cast(Of Control)()
                     ' Only a ComboBox of exactly that type and editable as DropDown takes the
                     ' file name, so other combo boxes in the dialog are left alone; the full path
                     ' is typed in.
                     controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = saved
                     controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                 End Sub
        menu.PerformClick()
        m_fill = Nothing
        Return saved
    End Function

    <Fact>
    Public Sub SavePictureWritesTheShownPicturesBytes()
        Assert.True(Started())
        Dim bytes As Byte() = Picture(30)
        Snap("shown.bmp", bytes)
        Assert.True(WaitFor(Function() Events() = 1))
        Assert.Equal(bytes, File.ReadAllBytes(SaveThrough(m_form.menuPictureSave, "shown.bmp")))
        Assert.Equal("画像ファイルを保存しました", m_form.stsBar.Panels(0).Text)
    End Sub

    <Fact>
    Public Sub SavePictureWarnsOnOtherExtensionAndBeforeAnyPicture()
        ' A .png name must give a warning and no file.
        Assert.False(File.Exists(SaveThrough(m_form.menuPictureSave, "shown.png")))
        ' Before any picture has arrived, the test expects an empty file and a warning.
        Assert.Empty(File.ReadAllBytes(SaveThrough(m_form.menuPictureSave, "none.bmp")))
        Assert.Equal({"Save As", "警告", "Save As", "警告"}, m_boxes)
    End Sub

    <Fact>
    Public Sub SaveLogWritesTheLogText()
        Assert.True(Started())
        ' Encoding.Default is how the test reads the saved log back, so it can be compared with
        ' the text box.
        Assert.Equal(m_form.txtLog.Text, File.ReadAllText(SaveThrough(m_form.menuLogSave, "log.txt"), Text.Encoding.Default))
        Assert.Equal("ログファイルを保存しました", m_form.stsBar.Panels(0).Text)
    End Sub

    <Fact>
    Public Sub SaveLogWarnsOnOtherExtensionAndEmptyLog()
        Assert.False(File.Exists(SaveThrough(m_form.menuLogSave, "log.csv")))
        m_form.btnClear.PerformClick()
        ' After clearing, saving gives a warning and an empty file.
        Assert.Empty(File.ReadAllText(SaveThrough(m_form.menuLogSave, "empty.txt")))
        Assert.Equal({"Save As", "警告", "Save As", "警告"}, m_boxes)
    End Sub

    <Fact>
    Public Sub ClearLogEmptiesItAndTheNextEntryStartsAFreshLog()
        m_form.btnClear.PerformClick()
        Assert.Equal("", m_form.txtLog.Text)
        Assert.True(Started())
        ' The engine line is written only when the form starts, so a Start after clearing adds
        ' just the connection line.
        Assert.DoesNotContain("CAOエンジンを生成しました", m_form.txtLog.Text)
        Assert.Contains("プロバイダに接続しました", m_form.txtLog.Text)
    End Sub

    ''' <summary>Opens 設定 > プロバイダ, keeps what it shows, types the values and presses the button.</summary>
    Private Function SetProvider(ByVal values As String(), ByVal ok As Boolean) As String()
        Dim shown As String() = Nothing
        m_fill = Sub(box)
                     Dim dialog As frmProviderSetting = DirectCast(box, frmProviderSetting)
                     Dim fields As TextBox() = {dialog.txtProvName, dialog.txtProvID, dialog.txtProvMachine, dialog.txtProvOption}
                     ' The fields are read before typing, which shows what the dialog took from
                     ' the shared ProviderInfo.
                     shown = fields.Select(Function(f) f.Text).ToArray()
                     For i As Integer = 0 To 3
                         fields(i).Text = values(i)
                     Next
                     If ok Then dialog.btnOK.PerformClick() Else dialog.btnCancel.PerformClick()
                 End Sub
        m_form.menuProviderSetting.PerformClick()
        m_fill = Nothing
        Return shown
    End Function

    <Fact>
    Public Sub ProviderSettingsShowTheSharedInfoAndOkStoresItForTheNextStart()
        Dim other As String = Directory.CreateDirectory(Path.Combine(m_folder, "other")).FullName
        ' The spaces around the name must be stored as typed; localhost is a machine the camera
        ' accepts.
        Dim typed As String() = {" camera2 ", "CaoProv.Samples.Camera", "localhost", "Dir=" & other}
        Assert.Equal({"camera", "CaoProv.Samples.Camera", "", "Dir=" & m_folder}, SetProvider(typed, True))
        Dim info As ProviderInfo = ProviderInfo.GetInstance()
        Assert.Equal(typed, {info.provName, info.provID, info.provMachine, info.provParam})
        Assert.True(Started())
        File.WriteAllBytes(Path.Combine(other, "other.bmp"), Picture(20))
        ' The event comes from the other folder, which proves the stored option was used by the
        ' next Start.
        Assert.True(WaitFor(Function() m_form.txtLog.Text.Contains("other.bmp")))
    End Sub

    <Fact>
    Public Sub ProviderSettingsCancelKeepsTheSharedInfo()
        SetProvider({"x", "y", "z", "w"}, False)
        Dim info As ProviderInfo = ProviderInfo.GetInstance()
        ' After Cancel every shared value is still what the constructor set.
        Assert.Equal({"camera", "CaoProv.Samples.Camera", "", "Dir=" & m_folder}, {info.provName, info.provID, info.provMachine, info.provParam})
    End Sub

    <Fact>
    Public Sub VersionBoxShowsTheVersion()
        Dim text As String = Nothing
        m_fill = Sub(box)
                     ' Mono's message box keeps its text in this field.
                     text = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                     box.Close()
                 End Sub
        m_form.menuVersion.PerformClick()
        Assert.Equal({"遠隔監視システムのバージョン情報"}, m_boxes)
        ' Only the start of the text is checked, since the box may show more after the version.
        Assert.StartsWith("遠隔監視システム Version 1.0.0", text)
    End Sub

End Class
