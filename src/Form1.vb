' A Windows Forms OPC client that connects to a server picked by ProgID and optional node,
' registers four items in one group, and shows each item's value, quality and time stamp in four
' rows of text boxes. Connecting runs FnConnect, FnAddGroup and FnAddItem in that order, because
' each step uses objects the previous one stored in the mv fields. Reading then follows the
' selected mode: a timer polling SyncRead, a timer starting AsyncRead, or an active subscription
' raising DataChange, and every path ends in SbDrawData. Writes gather the non-blank write boxes
' through FnGetInputData and send them by the server handles that AddItems returned.
Imports System
Imports OPCAutomation

Public Class Form1
    ''' <summary>
    ''' Item count and upper bound of the 1-based handle and name arrays; the text box arrays use 0
    ''' to mcItemCount - 1 instead.
    ''' </summary>
    Const mcItemCount As Integer = 4

    Private mvProgID As String() = {"RW.SERVER32.6", "RW.SERVER64.6"}
    Private mvGroupName As String = "sample"
    ''' <summary>
    ''' Slot 0 is Nothing because AddItems reads names from index 1, so name n pairs with client
    ''' handle n and text box row n - 1.
    ''' </summary>
    Private mvItemName As String() = {Nothing, "U01.F01.T01", "U01.F01.T02", "U01.F01.T03", "U01.F01.T04"}
    Private mvServer As OPCServer
    Private mvGroups As OPCGroups
    ''' <summary>
    ''' WithEvents connects Group_AsyncReadComplete and Group_DataChange to whatever group is
    ''' assigned here; FnDisconnect setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents mvGroup As OPCGroup
    Private mvItems As OPCItems
    ''' <summary>
    ''' Upper bound mcItemCount gives indexes 0 to 4; only 1 to 4 hold client handles, matching the
    ''' 1-based item names.
    ''' </summary>
    Private mvCHandles(mcItemCount) As Integer
    ''' <summary>
    ''' Filled by AddItems with one server handle per item, starting at index 1; Nothing means no
    ''' items are registered, which FnDisconnect checks before calling Remove.
    ''' </summary>
    Private mvSHandles As Array = Nothing
    ''' <summary>
    ''' Incremented before each AsyncRead and passed to the server, which returns it as
    ''' TransactionID in AsyncReadComplete; the handler does not check it.
    ''' </summary>
    Private mvReadTxId As Integer
    Private mvReadCancelId As Integer
    Private mvWriteTxId As Integer
    Private mvWriteCancelId As Integer
    ''' <summary>
    ''' Rows 0 to 3, reached by client handle minus 1 when drawing and by loop index minus 1 when
    ''' gathering writes.
    ''' </summary>
    Private txtValue(3) As TextBox
    Private txtQuality(3) As TextBox
    Private txtTimestamp(3) As TextBox
    Private txtWrite(3) As TextBox

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The blank first entry lets a ProgID be left unselected, which btnConnect_Click rejects.
        Me.cmbProgID.Items.Add("")
        Me.cmbProgID.Items.Add(mvProgID(0))
        Me.cmbProgID.Items.Add(mvProgID(1))
        ' Index 0 selects SyncRead polling as the default read mode.
        CmbType.SelectedIndex = 0
        txtValue(0) = txtValue1
        txtValue(1) = txtValue2
        txtValue(2) = txtValue3
        txtValue(3) = txtValue4
        txtQuality(0) = txtQuality1
        txtQuality(1) = txtQuality2
        txtQuality(2) = txtQuality3
        txtQuality(3) = txtQuality4
        txtTimestamp(0) = txtTimestamp1
        txtTimestamp(1) = txtTimestamp2
        txtTimestamp(2) = txtTimestamp3
        txtTimestamp(3) = txtTimestamp4
        txtWrite(0) = txtWrite1
        txtWrite(1) = txtWrite2
        txtWrite(2) = txtWrite3
        txtWrite(3) = txtWrite4

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Timers stop before the objects are released so a tick cannot call into a group that
        ' FnDisconnect has set to Nothing.
        timSyncRead.Enabled = False
        timAsyncRead.Enabled = False
        Call FnDisconnect()
    End Sub

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click

        'Start check
        If (cmbProgID.Text = "") Then
            ' Each check shows a warning, moves focus to the bad field and exits without touching
            ' the server.
            MessageBox.Show("ProgID is not set correctly", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbProgID.Focus()
            Exit Sub
        End If
        If (txtUpdateRate.Text = "") Then
            MessageBox.Show("UpdateRate is not set correctly", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUpdateRate.Focus()
            Exit Sub
        End If
        If (IsNumeric(txtUpdateRate.Text) = False) Then
            MessageBox.Show("UpdateRate set a numerical value", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUpdateRate.Focus()
            Exit Sub
        End If
        'End check

        'Start Connect
        If FnConnect(cmbProgID.Text, txtServerName.Text) = False Then Exit Sub
        ' On failure, earlier steps are rolled back so no server connection or group stays open.
        If FnAddGroup() = False Then Call FnDisconnect() : Exit Sub
        If FnAddItem() = False Then Call FnDisconnect() : Exit Sub

        ' Mode indexes 0, 1 and 2 are SyncRead timer, AsyncRead timer and subscription; because
        ' FnAddGroup creates the group inactive, subscription mode only starts callbacks when
        ' IsActive turns true here.
        Select Case CmbType.SelectedIndex
            Case 0
                'SyncRead start
                timSyncRead.Enabled = True
            Case 1
                'ASyncRead start
                timAsyncRead.Enabled = True
            Case 2
                'Subscription start
                mvGroup.IsActive = True
        End Select
        'End Connect

        SbEnableItem(True)

    End Sub

    ''' <summary>
    ''' Same teardown as closing the form, then control states swap back for a new connection.
    ''' </summary>
    Private Sub btnDisConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDisConnect.Click
        timSyncRead.Enabled = False
        timAsyncRead.Enabled = False
        Call FnDisconnect()
        Call SbEnableItem(False)
    End Sub

    ''' <summary>
    ''' Reads from the device rather than the cache, and each tick waits on the UI thread until the
    ''' server answers.
    ''' </summary>
    Private Sub timSyncRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSyncRead.Tick
        Try
            Dim vErrors As Array = Nothing
            Dim vItemValues As Array = Nothing
            Dim vQualities As Array = Nothing
            Dim vTimeStamps As Array = Nothing

            mvGroup.SyncRead(OPCAutomation.OPCDataSource.OPCDevice, mcItemCount, mvSHandles, vItemValues, vErrors, vQualities, vTimeStamps)
            ' Results come back in the order of mvSHandles, so mvCHandles, built in the same
            ' 1-to-4 order, supplies the matching row for each position.
            Call SbDrawData(mcItemCount, mvCHandles, vItemValues, vQualities, vTimeStamps)

        Catch ex As Exception
            ' Turning the timer off keeps a failing read from showing a message box on every tick.
            timSyncRead.Enabled = False
            MessageBox.Show("SyncRead failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' AsyncRead returns at once; values arrive later through Group_AsyncReadComplete.
    ''' </summary>
    Private Sub timAsyncRead_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timAsyncRead.Tick
        Try
            Dim vErrors As Array = Nothing
            mvReadTxId = mvReadTxId + 1

            mvGroup.AsyncRead(
                mcItemCount,
                mvSHandles,
                vErrors,
                mvReadTxId,
                mvReadCancelId
                )

        Catch ex As Exception
            timAsyncRead.Enabled = False
            MessageBox.Show("ASyncRead failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally

        End Try

    End Sub
    Private Sub btnSyncWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyncWrite.Click
        ' Upper bound mcItemCount leaves slot 0 unused so the packed data starts at index 1 as the
        ' call expects.
        Dim vServerHandles(mcItemCount) As Integer
        Dim vItemValues(mcItemCount) As Object
        Dim vInputCount As Integer
        vInputCount = FnGetInputData(vServerHandles, vItemValues)
        ' With no write box filled, nothing is sent.
        If vInputCount > 0 Then
            Dim vErrors As Array = Nothing
            mvGroup.SyncWrite(vInputCount, vServerHandles, vItemValues, vErrors)
        End If
    End Sub

    Private Sub BtnASyncWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnASyncWrite.Click
        Dim vServerHandles(mcItemCount) As Integer
        Dim vItemValues(mcItemCount) As Object
        Dim vInputCount As Integer
        vInputCount = FnGetInputData(vServerHandles, vItemValues)
        If vInputCount > 0 Then
            Dim vErrors As Array = Nothing
            ' Each asynchronous write gets its own transaction id, in the same way as reads.
            mvWriteTxId = mvWriteTxId + 1
            mvGroup.AsyncWrite(
                vInputCount,
                vServerHandles,
                vItemValues,
                vErrors,
                mvWriteTxId,
                mvWriteCancelId
                )
        End If
    End Sub

    Private Sub Group_AsyncReadComplete(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As System.Array, ByRef ItemValues As System.Array, ByRef Qualities As System.Array, ByRef TimeStamps As System.Array, ByRef vErrors As System.Array) Handles mvGroup.AsyncReadComplete
        ' ClientHandles, not position, picks the row, since the server reports the handles each
        ' result belongs to.
        Call SbDrawData(NumItems, ClientHandles, ItemValues, Qualities, TimeStamps)

    End Sub
    Private Sub Group_DataChange(ByVal vTransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As System.Array, ByRef ItemValues As System.Array, ByRef Qualities As System.Array, ByRef TimeStamps As System.Array) Handles mvGroup.DataChange
        ' NumItems may be fewer than four when only some items changed; the client handles still
        ' pick the correct rows.
        Call SbDrawData(NumItems, ClientHandles, ItemValues, Qualities, TimeStamps)

    End Sub

    ''' <summary>
    ''' Returns a boxed Boolean, which callers compare against False; the server name text is passed
    ''' as typed for the node.
    ''' </summary>
    Private Function FnConnect(ByVal vProgId As String, Optional ByVal vNode As Object = Nothing) As Object

        Try
            mvServer = New OPCServer()
            mvServer.Connect(vProgId, vNode)
            Return True

        Catch ex As Exception
            MessageBox.Show("Connection failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False

        Finally
        End Try
    End Function
    ''' <summary>
    ''' Releases in the reverse order of creation (items, group, server), and each step checks for
    ''' Nothing because this runs after partial connects too.
    ''' </summary>
    Private Function FnDisconnect() As Object

        Try
            If Not (mvItems Is Nothing) And Not (mvSHandles Is Nothing) Then
                Dim vErrors As Array = Nothing
                mvItems.Remove(mcItemCount, mvSHandles, vErrors)
            End If
            If mvGroups Is Nothing = False Then
                mvGroups.Remove(mvGroupName)
            End If
            If mvServer Is Nothing = False Then
                mvServer.Disconnect()
            End If

            mvSHandles = Nothing
            mvItems = Nothing
            mvGroup = Nothing
            mvGroups = Nothing
            mvServer = Nothing
            ' Forces collection so the released COM wrappers are finalized without waiting.
            GC.Collect()

            Return True

        Catch ex As Exception
            MessageBox.Show("DisConnection failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
        End Try
    End Function
    Private Function FnAddGroup() As Object
        Try
            mvGroups = mvServer.OPCGroups
            mvGroup = mvGroups.Add(mvGroupName)
            ' Created inactive so no DataChange arrives until btnConnect_Click picks the mode;
            ' IsSubscribed enables the group's event callbacks.
            mvGroup.IsActive = False
            mvGroup.IsSubscribed = True
            ' The update rate is converted implicitly from the validated text box value.
            mvGroup.UpdateRate = txtUpdateRate.Text

            Dim vItemId As Integer
            For vItemId = 1 To mcItemCount
                ' Client handle n equals item number n, which SbDrawData turns into row n - 1.
                mvCHandles(vItemId) = vItemId
            Next vItemId
            Return True
        Catch ex As Exception
            MessageBox.Show("AddGroup failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
        End Try
    End Function
    Private Function FnAddItem() As Object
        Dim vErrors As Array
        Try
            mvItems = mvGroup.OPCItems
            vErrors = Nothing
            ' Fills mvSHandles with server handles; per-item errors in vErrors are not inspected.
            mvItems.AddItems(mcItemCount, mvItemName, mvCHandles, mvSHandles, vErrors)
            Return True
        Catch ex As Exception
            MessageBox.Show("AddItem failed", "Exclamation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' For result position i, client handle h writes row h - 1; for example handle 3 at position 1
    ''' fills txtValue(2), quality 192 shows as "C0", and the time stamp is shown in local time as
    ''' hours, minutes and seconds.
    ''' </summary>
    Private Sub SbDrawData(ByVal vNumItems As Integer, ByVal vClientHandles As System.Array, ByVal vItemValues As System.Array, ByVal vQualities As System.Array, ByVal vTimeStamps As System.Array)

        Dim vClientHandle As Object
        Dim i As Integer

        For i = 1 To vNumItems
            vClientHandle = vClientHandles(i)
            txtValue(vClientHandle - 1).Text = vItemValues(i)
            txtQuality(vClientHandle - 1).Text = Hex(vQualities(i))
            txtTimestamp(vClientHandle - 1).Text = CDate(vTimeStamps(i)).ToLocalTime.ToString("HH:mm:ss")
        Next i
    End Sub
    ''' <summary>
    ''' Packs the non-blank write boxes densely from index 1 and returns the count; for example,
    ''' boxes 2 and 4 filled give vServerHandles(1) = mvSHandles(2), vServerHandles(2) =
    ''' mvSHandles(4) and a result of 2. The arrays are references, so the caller sees the fills.
    ''' </summary>
    Private Function FnGetInputData(ByVal vServerHandles As System.Array, ByVal vItemValues As System.Array) As Integer
        Dim vInputCount As Integer
        Dim i As Integer

        vInputCount = 0
        For i = 1 To mcItemCount
            If String.IsNullOrWhiteSpace(txtWrite(i - 1).Text) = False Then

                vServerHandles(vInputCount + 1) = mvSHandles(i)
                vItemValues(vInputCount + 1) = txtWrite(i - 1).Text
                vInputCount = vInputCount + 1
            End If
        Next i
        FnGetInputData = vInputCount
    End Function
    ''' <summary>
    ''' Connection settings are enabled exactly when the data and write controls are not, so
    ''' settings cannot change while connected.
    ''' </summary>
    Private Sub SbEnableItem(ByVal vEnabledFlag As Boolean)
        Dim i As Integer

        btnConnect.Enabled = Not vEnabledFlag
        txtServerName.Enabled = Not vEnabledFlag
        cmbProgID.Enabled = Not vEnabledFlag
        txtUpdateRate.Enabled = Not vEnabledFlag
        CmbType.Enabled = Not vEnabledFlag

        For i = 0 To mcItemCount - 1
            txtValue(i).Enabled = vEnabledFlag
            txtQuality(i).Enabled = vEnabledFlag
            txtTimestamp(i).Enabled = vEnabledFlag
            txtWrite(i).Enabled = vEnabledFlag
        Next i
        btnDisConnect.Enabled = vEnabledFlag
        btnSyncWrite.Enabled = vEnabledFlag
        BtnASyncWrite.Enabled = vEnabledFlag

    End Sub
End Class
