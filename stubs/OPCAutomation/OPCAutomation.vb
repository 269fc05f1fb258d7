' Stand-in for the OPC DA Automation library (a COM library) and for the OPC DA server that Form1
' connects to (RW.SERVER32.6 / RW.SERVER64.6, a server for plant devices). Neither can be had here.
' The device is an in-memory set of tags shared by every OPCServer in the process. Only the members
' that Form1 calls are here. Arrays handed back are 1-based: slot 0 is unused and the data sits at
' indexes 1 to NumItems, which is also where the arrays handed in hold theirs. Events are posted to
' the synchronization context of the thread that made the group, so they arrive on the window's
' thread after the call that caused them has returned.

Public Enum OPCDataSource
    OPCDevice = 2
End Enum

Friend Class Tag
    Public Value As Object = 0
    Public Quality As Integer = 192
    Public TimeStamp As Date = Date.UtcNow
End Class

Friend Module Device
    Public ReadOnly Tags As New Dictionary(Of String, Tag)
End Module

Public Class OPCServer
    Private Shared ReadOnly mvProgIDs As String() = {"RW.SERVER32.6", "RW.SERVER64.6"}
    Private mvGroups As OPCGroups

    Public Sub Connect(ByVal ProgID As String, Optional ByVal Node As Object = Nothing)
        Dim vNode As String = If(Node Is Nothing, "", CStr(Node))
        If Array.IndexOf(mvProgIDs, ProgID) < 0 Then
            Throw New ArgumentException("No OPC server is registered as " & ProgID)
        End If
        If vNode <> "" And String.Compare(vNode, "localhost", True) <> 0 And String.Compare(vNode, Environment.MachineName, True) <> 0 Then
            Throw New ArgumentException("The node " & vNode & " cannot be reached")
        End If
        mvGroups = New OPCGroups()
    End Sub

    Public ReadOnly Property OPCGroups As OPCGroups
        Get
            Return mvGroups
        End Get
    End Property

    Public Sub Disconnect()
        If mvGroups IsNot Nothing Then mvGroups.RemoveAll()
        mvGroups = Nothing
    End Sub
End Class

Public Class OPCGroups
    Private ReadOnly mvGroups As New Dictionary(Of String, OPCGroup)

    Public Function Add(ByVal Name As String) As OPCGroup
        Dim vGroup As New OPCGroup()
        ' The name must be given here, and a name already in use throws. In the OPC Automation
        ' library the name is optional, and the server picks one when none is given.
        mvGroups.Add(Name, vGroup)
        Return vGroup
    End Function

    Public Sub Remove(ByVal Name As String)
        mvGroups(Name).Release()
        mvGroups.Remove(Name)
    End Sub

    Friend Sub RemoveAll()
        For Each vGroup As OPCGroup In mvGroups.Values
            vGroup.Release()
        Next
        mvGroups.Clear()
    End Sub
End Class

Public Class OPCGroup
    Public Event DataChange(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array)
    Public Event AsyncReadComplete(ByVal TransactionID As Integer, ByVal NumItems As Integer, ByRef ClientHandles As Array, ByRef ItemValues As Array, ByRef Qualities As Array, ByRef TimeStamps As Array, ByRef Errors As Array)

    Public Property IsActive As Boolean
    Public Property IsSubscribed As Boolean
    Public ReadOnly Property OPCItems As New OPCItems()

    Private ReadOnly mvContext As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext())
    Private ReadOnly mvTimer As Timer
    Private mvUpdateRate As Integer = 1000
    Private mvReleased As Boolean
    Private mvCancelId As Integer

    Public Sub New()
        mvTimer = New Timer(Sub() mvContext.Post(AddressOf SendChanges, Nothing), Nothing, mvUpdateRate, mvUpdateRate)
    End Sub

    ''' <summary>How often, in ms, DataChange reports the changed items.</summary>
    Public Property UpdateRate As Integer
        Get
            Return mvUpdateRate
        End Get
        Set(ByVal value As Integer)
            mvTimer.Change(value, value)
            mvUpdateRate = value
        End Set
    End Property

    ''' <summary>
    ''' Source is ignored, so every read returns the in-memory tag. In the library, OPCCache reads
    ''' the server's cache and OPCDevice reads the device.
    ''' </summary>
    Public Sub SyncRead(ByVal Source As OPCDataSource, ByVal NumItems As Integer, ByVal ServerHandles As Array, ByRef ItemValues As Array, ByRef Errors As Array, ByRef Qualities As Array, ByRef TimeStamps As Array)
        Dim vClientHandles As Array = Nothing
        If mvReleased Then Throw New InvalidOperationException("The group has been removed")
        Errors = NoErrors(NumItems)
        Pack(OPCItems.Find(NumItems, ServerHandles), vClientHandles, ItemValues, Qualities, TimeStamps)
    End Sub

    Public Sub AsyncRead(ByVal NumItems As Integer, ByVal ServerHandles As Array, ByRef Errors As Array, ByVal TransactionID As Integer, ByRef CancelID As Integer)
        If mvReleased Then Throw New InvalidOperationException("The group has been removed")
        Dim vItems As OPCItem() = OPCItems.Find(NumItems, ServerHandles)
        Errors = NoErrors(NumItems)
        mvCancelId = mvCancelId + 1
        CancelID = mvCancelId
        mvContext.Post(
            Sub()
                Dim vClientHandles As Array = Nothing, vValues As Array = Nothing, vQualities As Array = Nothing, vTimeStamps As Array = Nothing
                If mvReleased Then Exit Sub
                Pack(vItems, vClientHandles, vValues, vQualities, vTimeStamps)
                RaiseEvent AsyncReadComplete(TransactionID, NumItems, vClientHandles, vValues, vQualities, vTimeStamps, NoErrors(NumItems))
            End Sub, Nothing)
    End Sub

    Public Sub SyncWrite(ByVal NumItems As Integer, ByVal ServerHandles As Array, ByVal Values As Array, ByRef Errors As Array)
        Errors = NoErrors(NumItems)
        Store(OPCItems.Find(NumItems, ServerHandles), Values)
    End Sub

    Public Sub AsyncWrite(ByVal NumItems As Integer, ByVal ServerHandles As Array, ByVal Values As Array, ByRef Errors As Array, ByVal TransactionID As Integer, ByRef CancelID As Integer)
        Dim vItems As OPCItem() = OPCItems.Find(NumItems, ServerHandles)
        Dim vValues As Array = Values.Clone()
        Errors = NoErrors(NumItems)
        mvCancelId = mvCancelId + 1
        CancelID = mvCancelId
        ' This stub never raises AsyncWriteComplete. The library reports the outcome of each
        ' asynchronous write through that event.
        mvContext.Post(Sub() Store(vItems, vValues), Nothing)
    End Sub

    Friend Sub Release()
        mvReleased = True
        mvTimer.Dispose()
    End Sub

    Private Sub SendChanges(ByVal State As Object)
        Dim vClientHandles As Array = Nothing, vValues As Array = Nothing, vQualities As Array = Nothing, vTimeStamps As Array = Nothing
        If mvReleased Or Not (IsActive And IsSubscribed) Then Exit Sub
        Dim vChanged As OPCItem() = OPCItems.TakeChanged()
        If vChanged.Length = 0 Then Exit Sub
        Pack(vChanged, vClientHandles, vValues, vQualities, vTimeStamps)
        RaiseEvent DataChange(0, vChanged.Length, vClientHandles, vValues, vQualities, vTimeStamps)
    End Sub

    Private Shared Sub Store(ByVal Items As OPCItem(), ByVal Values As Array)
        For i As Integer = 1 To Items.Length
            Items(i - 1).Tag.Value = Values(i)
            Items(i - 1).Tag.TimeStamp = Date.UtcNow
        Next
    End Sub

    Private Shared Sub Pack(ByVal Items As OPCItem(), ByRef ClientHandles As Array, ByRef Values As Array, ByRef Qualities As Array, ByRef TimeStamps As Array)
        Dim vClientHandles(Items.Length) As Integer
        Dim vValues(Items.Length) As Object
        Dim vQualities(Items.Length) As Integer
        Dim vTimeStamps(Items.Length) As Date
        For i As Integer = 1 To Items.Length
            vClientHandles(i) = Items(i - 1).ClientHandle
            vValues(i) = Items(i - 1).Tag.Value
            vQualities(i) = Items(i - 1).Tag.Quality
            vTimeStamps(i) = Items(i - 1).Tag.TimeStamp
        Next
        ClientHandles = vClientHandles
        Values = vValues
        Qualities = vQualities
        TimeStamps = vTimeStamps
    End Sub

    Private Shared Function NoErrors(ByVal NumItems As Integer) As Array
        Dim vErrors(NumItems) As Integer
        Return vErrors
    End Function
End Class

Friend Class OPCItem
    Public ClientHandle As Integer
    Public Tag As Tag
    ' What the last DataChange reported; Nothing sent yet makes the item count as changed.
    Public SentValue As Object
    Public SentQuality As Integer = -1
End Class

Public Class OPCItems
    Private ReadOnly mvItems As New Dictionary(Of Integer, OPCItem)
    Private mvNextHandle As Integer

    Public Sub AddItems(ByVal NumItems As Integer, ByVal ItemIDs As Array, ByVal ClientHandles As Array, ByRef ServerHandles As Array, ByRef Errors As Array)
        Dim vServerHandles(NumItems) As Integer
        Dim vErrors(NumItems) As Integer
        For i As Integer = 1 To NumItems
            Dim vTag As Tag = Nothing
            ' An ID the device does not know gets a new tag with value 0 and no error. A real OPC
            ' server returns an error for an unknown item ID and adds no item.
            If Not Device.Tags.TryGetValue(ItemIDs(i), vTag) Then
                vTag = New Tag()
                Device.Tags.Add(ItemIDs(i), vTag)
            End If
            mvNextHandle = mvNextHandle + 1
            mvItems.Add(mvNextHandle, New OPCItem With {.ClientHandle = ClientHandles(i), .Tag = vTag})
            vServerHandles(i) = mvNextHandle
        Next
        ServerHandles = vServerHandles
        Errors = vErrors
    End Sub

    Public Sub Remove(ByVal NumItems As Integer, ByVal ServerHandles As Array, ByRef Errors As Array)
        Dim vErrors(NumItems) As Integer
        For i As Integer = 1 To NumItems
            mvItems.Remove(ServerHandles(i))
        Next
        Errors = vErrors
    End Sub

    Friend Function Find(ByVal NumItems As Integer, ByVal ServerHandles As Array) As OPCItem()
        Dim vItems(NumItems - 1) As OPCItem
        For i As Integer = 1 To NumItems
            vItems(i - 1) = mvItems(ServerHandles(i))
        Next
        Return vItems
    End Function

    Friend Function TakeChanged() As OPCItem()
        Dim vChanged As New List(Of OPCItem)
        For Each vItem As OPCItem In mvItems.Values
            If vItem.SentQuality <> vItem.Tag.Quality Or Not Object.Equals(vItem.SentValue, vItem.Tag.Value) Then
                vItem.SentValue = vItem.Tag.Value
                vItem.SentQuality = vItem.Tag.Quality
                vChanged.Add(vItem)
            End If
        Next
        Return vChanged.ToArray()
    End Function
End Class
