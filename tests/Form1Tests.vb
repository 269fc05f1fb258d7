' Form1 driven through its own controls, as its user drives it, against stubs/OPCAutomation.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each started form is kept here so that Dispose can close it after the test.
    ''' </summary>
    Private ReadOnly mvForms As New List(Of Form1)
    ' The texts of the message boxes shown, each dismissed by mvDismisser.
    Private ReadOnly mvMessages As New List(Of String)
    ''' <summary>
    ''' This is a Windows Forms timer, so it ticks only through this thread's message loop. That
    ''' happens while PumpUntil calls Application.DoEvents, or while a modal message box runs its
    ''' own loop, which lets a box opened inside a click be dismissed before the click returns.
    ''' </summary>
    Private WithEvents mvDismisser As Timer

    ' As the program makes its window: Application.Run gives the thread this synchronization context.
    Private Function Start() As Form1
        ' This must run before Form1 makes any group. The stub's OPCGroup captures
        ' SynchronizationContext.Current, and without this context it falls back to a plain
        ' SynchronizationContext, which posts to the thread pool, away from the window's thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ' Only one dismisser is made per test, even when a test starts several forms.
        If mvDismisser Is Nothing Then
            mvDismisser = New Timer With {.Interval = 50}
            mvDismisser.Start()
        End If
        Dim vForm As New Form1()
        mvForms.Add(vForm)
        vForm.Show()
        Return vForm
    End Function

    ' Mono's message box keeps its text in the field msgbox_text.
    Private Sub mvDismisser_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mvDismisser.Tick
        ' OpenForms is copied first because closing a form inside the loop would change the
        ' collection while it is being enumerated.
        For Each vForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Dim vText = vForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Only message box forms have this field; for Form1, GetField returns Nothing and the
            ' form is left open.
            If vText IsNot Nothing Then
                mvMessages.Add(vText.GetValue(vForm))
                vForm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each vForm As Form1 In mvForms
            vForm.Close()
        Next
        If mvDismisser IsNot Nothing Then mvDismisser.Dispose()
    End Sub

    Private Shared Sub PumpUntil(ByVal vDone As Func(Of Boolean))
        ' The condition gets five seconds, then the assertion fails with "timed out" instead of
        ' letting the test hang.
        Dim vEnd As Date = Date.Now.AddSeconds(5)
        Do Until vDone()
            Assert.True(Date.Now < vEnd, "timed out")
            ' DoEvents lets the stub's posted callbacks and the timer ticks run, since they all
            ' arrive through this thread's message queue.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Long enough for more than one read tick.
    Private Shared Sub Pump()
        Dim vEnd As Date = Date.Now.AddSeconds(2.5)
        ' The condition turns true only once 2.5 s have passed, so this always waits the full time
        ' and stays within PumpUntil's five-second limit.
        PumpUntil(Function() Date.Now > vEnd)
    End Sub

    Private Shared Function Box(ByVal vForm As Form1, ByVal vRow As String, ByVal vColumn As Integer) As Control
        ' Boxes are found by name. For example, row "txtValue" and column 3 give "txtValue3".
        Return vForm.Controls(vRow & vColumn)
    End Function

    Private Shared Function TagBoxes(ByVal vForm As Form1) As IEnumerable(Of Control)
        ' The boxes come row by row, 16 in all, with txtValue1 to txtValue4 first. Because of this
        ' order, Take(4) yields just the shown values.
        Return From vRow In {"txtValue", "txtQuality", "txtTimestamp", "txtWrite"}, vColumn In {1, 2, 3, 4} Select Box(vForm, vRow, vColumn)
    End Function

    Private Shared Sub Fill(ByVal vForm As Form1, ByVal vProgID As String, ByVal vUpdateRate As String, ByVal vServerName As String, ByVal vReadType As String)
        vForm.Controls("cmbProgID").Text = vProgID
        vForm.Controls("txtUpdateRate").Text = vUpdateRate
        vForm.Controls("txtServerName").Text = vServerName
        CType(vForm.Controls("CmbType"), ComboBox).SelectedItem = vReadType
    End Sub

    Private Shared Sub Click(ByVal vForm As Form1, ByVal vButton As String)
        CType(vForm.Controls(vButton), Button).PerformClick()
    End Sub

    Private Function Connect(ByVal vReadType As String, Optional ByVal vProgID As String = "RW.SERVER32.6") As Form1
        Dim vForm As Form1 = Start()
        Fill(vForm, vProgID, "1000", "", vReadType)
        Click(vForm, "btnConnect")
        Return vForm
    End Function

    ' Waits until every column shows a read: a value, quality C0 and a time.
    Private Shared Sub PumpUntilRead(ByVal vForm As Form1)
        ' Like "##:##:##" matches only eight characters of digit pairs joined by colons, such as
        ' "14:05:09".
        PumpUntil(Function() Enumerable.Range(1, 4).All(Function(i) Box(vForm, "txtValue", i).Text <> "" And Box(vForm, "txtQuality", i).Text = "C0" And Box(vForm, "txtTimestamp", i).Text Like "##:##:##"))
    End Sub

    Private Shared Sub AssertConnected(ByVal vForm As Form1, ByVal vConnected As Boolean)
        For Each vName In {"btnConnect", "txtServerName", "cmbProgID", "txtUpdateRate", "CmbType"}
            ' The settings controls must be enabled exactly when the form is disconnected, and the
            ' tag boxes and the write and disconnect buttons exactly when it is connected.
            Assert.Equal(Not vConnected, vForm.Controls(vName).Enabled)
        Next
        For Each vControl In TagBoxes(vForm).Concat({vForm.Controls("btnDisConnect"), vForm.Controls("btnSyncWrite"), vForm.Controls("BtnASyncWrite")})
            Assert.Equal(vConnected, vControl.Enabled)
        Next
    End Sub

    <Fact>
    Public Sub StartsDisconnected()
        Dim vForm As Form1 = Start()
        ' The items are compared in order, with the empty entry first.
        Assert.Equal({"", "RW.SERVER32.6", "RW.SERVER64.6"}, CType(vForm.Controls("cmbProgID"), ComboBox).Items.Cast(Of String)())
        Assert.Equal("SyncRead", vForm.Controls("CmbType").Text)
        Assert.Equal("1000", vForm.Controls("txtUpdateRate").Text)
        AssertConnected(vForm, False)
    End Sub

    ' The server drops the form's connection, as when it shuts down, so every read from then on
    ' fails: the form warns once and stops reading.
    Private Sub AssertOneWarningWhenTheServerDrops(ByVal vForm As Form1, ByVal vWarning As String)
        ' mvServer is private, so it is read by reflection. The stub's Disconnect releases every
        ' group, so each later SyncRead or AsyncRead on them throws InvalidOperationException.
        Dim vServer As OPCAutomation.OPCServer = GetType(Form1).GetField("mvServer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(vForm)
        vServer.Disconnect()
        Pump()
        ' Pump lasts long enough for more than one read tick, yet exactly one message is expected.
        Assert.Equal({vWarning}, mvMessages)
    End Sub

    <Fact>
    Public Sub SyncReadShowsTheFourTags()
        Dim vForm As Form1 = Connect("SyncRead")
        AssertConnected(vForm, True)
        PumpUntilRead(vForm)
        Assert.Empty(mvMessages)
        AssertOneWarningWhenTheServerDrops(vForm, "SyncRead failed")
    End Sub

    <Fact>
    Public Sub AsyncReadShowsTheFourTags()
        ' This test also connects with the second ProgID.
        Dim vForm As Form1 = Connect("AsyncRead", "RW.SERVER64.6")
        PumpUntilRead(vForm)
        Assert.Empty(mvMessages)
        AssertOneWarningWhenTheServerDrops(vForm, "ASyncRead failed")
    End Sub

    <Fact>
    Public Sub SubscriptionShowsAWriteWithNoRead()
        Dim vForm As Form1 = Connect("Subscription")
        PumpUntilRead(vForm)
        ' Device.Tags is shared by every server in the process and outlives each test. Adding the
        ' ticks makes the value unique, so a value left by another test cannot end the wait early.
        Dim vValue As String = "sub" & Date.Now.Ticks
        Box(vForm, "txtWrite", 1).Text = vValue
        Click(vForm, "btnSyncWrite")
        ' The stub raises DataChange on the group's timer only for items whose value or quality
        ' differs from what it last sent, so the written value is reported once.
        PumpUntil(Function() Box(vForm, "txtValue", 1).Text = vValue)
    End Sub

    ' Text in write boxes 2 and 4 only: tags 2 and 4 take it, columns 1 and 3 keep theirs.
    Private Function WriteTagsTwoAndFour(ByVal vButton As String) As Form1
        Dim vForm As Form1 = Connect("SyncRead")
        PumpUntilRead(vForm)
        Dim vKept = {Box(vForm, "txtValue", 1).Text, Box(vForm, "txtValue", 3).Text}
        Dim vValue As String = vButton & Date.Now.Ticks
        Box(vForm, "txtWrite", 2).Text = vValue & "-2"
        Box(vForm, "txtWrite", 4).Text = vValue & "-4"
        Click(vForm, vButton)
        PumpUntil(Function() Box(vForm, "txtValue", 2).Text = vValue & "-2" And Box(vForm, "txtValue", 4).Text = vValue & "-4")
        ' Columns 1 and 3 got no text to write, so they must still show what they showed before
        ' the click.
        Assert.Equal(vKept, {Box(vForm, "txtValue", 1).Text, Box(vForm, "txtValue", 3).Text})
        Return vForm
    End Function

    <Fact>
    Public Sub SyncWriteSendsOnlyTheFilledBoxes()
        Dim vForm As Form1 = WriteTagsTwoAndFour("btnSyncWrite")
        ' These are the four txtValue boxes, taken before the second click.
        Dim vShown = TagBoxes(vForm).Take(4).Select(Function(vBox) vBox.Text).ToList()
        ' One box is left empty and the other holds only a space. The test expects neither to be
        ' written and no message to be shown.
        Box(vForm, "txtWrite", 2).Text = ""
        Box(vForm, "txtWrite", 4).Text = " "
        Click(vForm, "btnSyncWrite")
        Pump()
        Assert.Equal(vShown, TagBoxes(vForm).Take(4).Select(Function(vBox) vBox.Text))
        Assert.Empty(mvMessages)
    End Sub

    <Fact>
    Public Sub ASyncWriteSendsTheFilledBoxes()
        WriteTagsTwoAndFour("BtnASyncWrite")
        Assert.Empty(mvMessages)
    End Sub

    <Fact>
    Public Sub DisConnectStopsReadingAndConnectsAgain()
        Dim vForm As Form1 = Connect("SyncRead")
        PumpUntilRead(vForm)
        Click(vForm, "btnDisConnect")
        AssertConnected(vForm, False)
        ' This value must not change while another form writes, because this form is disconnected.
        Dim vShown As String = Box(vForm, "txtValue", 1).Text

        ' The writer has its own server but shares the stub's Device.Tags, so its write reaches
        ' the tag the first form showed.
        Dim vWriter As Form1 = Connect("SyncRead")
        Dim vValue As String = "after" & Date.Now.Ticks
        Box(vWriter, "txtWrite", 1).Text = vValue
        Click(vWriter, "btnSyncWrite")
        Pump()
        Assert.Equal(vShown, Box(vForm, "txtValue", 1).Text)

        ' Reconnecting uses the settings still held in the controls.
        Click(vForm, "btnConnect")
        AssertConnected(vForm, True)
        ' Once reconnected, the form shows the value the writer stored.
        PumpUntil(Function() Box(vForm, "txtValue", 1).Text = vValue)
        Assert.Empty(mvMessages)
    End Sub

    <Fact>
    Public Sub ClosingShowsNoMessage()
        ' The first form is closed without ever connecting.
        Start().Close()
        Dim vFailed As Form1 = Connect("SyncRead", "Other.Server.1")
        vFailed.Close()
        Dim vConnected As Form1 = Connect("SyncRead")
        PumpUntilRead(vConnected)
        vConnected.Close()
        Pump()
        ' The only message comes from the failed connect to Other.Server.1. Closing each of the
        ' three forms adds none.
        Assert.Equal({"Connection failed"}, mvMessages)
    End Sub

    <Fact>
    Public Sub ConnectChecksItsSettings()
        Dim vForm As Form1 = Start()
        ' Each case gives ProgID, update rate and server name, plus the one message expected.
        ' "Other.Server.1" is not a ProgID the stub knows, and "plant-pc" is neither blank,
        ' localhost nor this machine's name, so the stub's Connect throws for both.
        Dim vCases = {
            ({"", "1000", ""}, "ProgID is not set correctly"),
            ({"RW.SERVER32.6", "", ""}, "UpdateRate is not set correctly"),
            ({"RW.SERVER32.6", "fast", ""}, "UpdateRate set a numerical value"),
            ({"Other.Server.1", "1000", ""}, "Connection failed"),
            ({"RW.SERVER32.6", "1000", "plant-pc"}, "Connection failed")}
        For Each vCase In vCases
            ' The same form is reused for every case. Clearing the messages makes each case check
            ' only its own message, and AssertConnected checks that the form stays disconnected
            ' after each failure.
            mvMessages.Clear()
            Fill(vForm, vCase.Item1(0), vCase.Item1(1), vCase.Item1(2), "SyncRead")
            Click(vForm, "btnConnect")
            Assert.Equal({vCase.Item2}, mvMessages)
            AssertConnected(vForm, False)
        Next
    End Sub
End Class
