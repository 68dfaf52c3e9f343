' Stand-in for Franson BlueTools (Franson.BlueTools), the Bluetooth library that frmBluetooth.vb,
' cLogger.vb and frmMDIMain.4.vb/.6.vb use. Written from those callers only, with the members they
' use.
'
' The licence check stays in force: a key set through License.LicenseKey is recorded, and
' Manager.GetManager refuses with a BlueToolsException unless the recorded key is one of the keys
' issued for this stand-in. None is issued, so every key (the project's placeholder
' "YOUR-BLUETOOTH-LICENSE-KEY" among them) is refused.
'
' Behind the licence lies a plain stand-in for a device stack on a machine with no Bluetooth
' radio: the manager has no networks and reports no known stack. It is not a simulator.

Imports System.Threading

Namespace Franson.BlueTools

    Public Enum StackID
        Microsoft = 1
        WidComm = 2
        BlueSoleil = 3
    End Enum

    <Flags()>
    Public Enum SecurityPolicy
        Authentication = 1
        Encryption = 2
        RequireAuth = 4
        RequireEncryption = 8
    End Enum

    Public Enum DeviceClass
        Uncategorized = 0
    End Enum

    Public Enum ServiceType
        SerialPort = 1
    End Enum

    ' The kind of a BlueToolsEventArgs. Events that are not errors carry 0.
    Public Enum EventType
        BlueToolsException = 1
    End Enum

    ' Error codes raised by the library itself.
    Public NotInheritable Class Framework
        Public Const OperationAbortedByTimeout As Integer = 1
        Friend Const LicenseNotValid As Integer = 2

        Private Sub New()
        End Sub
    End Class

    ' Error codes that come from the Windows Sockets layer under the stack.
    Public NotInheritable Class WindowsSockets
        ' WSAENETDOWN: the network subsystem is down.
        Public Const NoNetworkService As Integer = 10050

        Private Sub New()
        End Sub
    End Class

    Public Class BlueToolsException
        Inherits Exception

        Private ReadOnly m_ErrorCode As Integer

        Friend Sub New(ByVal message As String, ByVal errorCode As Integer)
            MyBase.New(message)
            m_ErrorCode = errorCode
        End Sub

        Public ReadOnly Property ErrorCode() As Integer
            Get
                Return m_ErrorCode
            End Get
        End Property
    End Class

    Public Class License

        ' Keys issued for this stand-in: none.
        Private Shared ReadOnly s_IssuedKeys As String() = New String() {}
        Private Shared s_Key As String

        Public Property LicenseKey() As String
            Get
                Return s_Key
            End Get
            Set(ByVal value As String)
                s_Key = value
            End Set
        End Property

        Friend Shared Function KeyIsValid() As Boolean
            Return s_Key IsNot Nothing AndAlso Array.IndexOf(s_IssuedKeys, s_Key) >= 0
        End Function
    End Class

    Public Class BlueToolsEventArgs
        Inherits EventArgs

        Private ReadOnly m_EventType As EventType

        Friend Sub New(ByVal type As EventType)
            m_EventType = type
        End Sub

        Public ReadOnly Property EventType() As EventType
            Get
                Return m_EventType
            End Get
        End Property
    End Class

    Public Class DiscoveryEventArgs
        Inherits BlueToolsEventArgs

        Private ReadOnly m_Discovery As Object

        Friend Sub New(ByVal discovery As Object)
            MyBase.New(CType(0, EventType))
            m_Discovery = discovery
        End Sub

        ' The device (or other item) that the event is about.
        Public ReadOnly Property Discovery() As Object
            Get
                Return m_Discovery
            End Get
        End Property
    End Class

    Public Class ErrorEventArgs
        Inherits BlueToolsEventArgs

        Private ReadOnly m_ErrorCode As Integer
        Private ReadOnly m_Message As String

        Friend Sub New(ByVal errorCode As Integer, ByVal message As String)
            MyBase.New(EventType.BlueToolsException)
            m_ErrorCode = errorCode
            m_Message = message
        End Sub

        Public ReadOnly Property ErrorCode() As Integer
            Get
                Return m_ErrorCode
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Return m_Message
            End Get
        End Property
    End Class

    Public Class Manager
        Implements IDisposable

        ' The stack found on this machine; 0 (none of the StackID values) when there is none.
        Private Shared ReadOnly s_StackID As StackID = CType(0, StackID)

        Private m_Networks As Network() = New Network() {}
        Private m_Parent As Control
        Private m_SecurityPolicy As SecurityPolicy
        Private m_Disposed As Boolean

        Private Sub New()
        End Sub

        ' Returns the manager of the local Bluetooth stack, once the licence key has been accepted.
        Public Shared Function GetManager() As Manager
            If Not License.KeyIsValid() Then
                Throw New BlueToolsException("No valid BlueTools licence key has been set.", Framework.LicenseNotValid)
            End If
            Return New Manager()
        End Function

        Public Shared ReadOnly Property StackID() As StackID
            Get
                Return s_StackID
            End Get
        End Property

        ' One network per Bluetooth radio of the machine.
        Public ReadOnly Property Networks() As Network()
            Get
                Return m_Networks
            End Get
        End Property

        ' The control whose thread receives the events, or Nothing for events on the library's own
        ' threads.
        Public Property Parent() As Control
            Get
                Return m_Parent
            End Get
            Set(ByVal value As Control)
                m_Parent = value
            End Set
        End Property

        Public Property SecurityPolicy() As SecurityPolicy
            Get
                Return m_SecurityPolicy
            End Get
            Set(ByVal value As SecurityPolicy)
                m_SecurityPolicy = value
            End Set
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_Disposed Then
                m_Disposed = True
                m_Networks = New Network() {}
                m_Parent = Nothing
            End If
        End Sub
    End Class

    ' A Bluetooth radio and the devices it has found.
    Public Class Network

        Public Event DeviceDiscovered(ByVal sender As Object, ByVal eventArgs As BlueToolsEventArgs)
        Public Event DeviceDiscoveryCompleted(ByVal sender As Object, ByVal eventArgs As BlueToolsEventArgs)
        Public Event DeviceDiscoveryStarted(ByVal sender As Object, ByVal eventArgs As BlueToolsEventArgs)
        Public Event DeviceLost(ByVal sender As Object, ByVal eventArgs As BlueToolsEventArgs)
        Public Event [Error](ByVal sender As Object, ByVal eventArgs As BlueToolsEventArgs)

        Private ReadOnly m_StackVersion As Version
        Private ReadOnly m_Lock As New Object()
        Private m_Devices As New List(Of Device)
        Private m_DiscoveryPending As Boolean

        Friend Sub New(ByVal stackVersion As Version)
            m_StackVersion = stackVersion
        End Sub

        Public ReadOnly Property StackVersion() As Version
            Get
                Return m_StackVersion
            End Get
        End Property

        ' The devices found by the last completed discovery.
        Public ReadOnly Property Devices() As Device()
            Get
                SyncLock m_Lock
                    Return m_Devices.ToArray()
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property DiscoveryPending() As Boolean
            Get
                SyncLock m_Lock
                    Return m_DiscoveryPending
                End SyncLock
            End Get
        End Property

        ' Starts a device discovery on a worker thread. The events are raised on that thread.
        Public Sub DiscoverDevicesAsync()
            SyncLock m_Lock
                If m_DiscoveryPending Then
                    Exit Sub
                End If
                m_DiscoveryPending = True
            End SyncLock
            ThreadPool.QueueUserWorkItem(AddressOf Discover)
        End Sub

        Private Sub Discover(ByVal state As Object)
            RaiseEvent DeviceDiscoveryStarted(Me, New BlueToolsEventArgs(CType(0, EventType)))

            ' No radio answers the inquiry here, so the discovery finds no device.
            SyncLock m_Lock
                m_Devices = New List(Of Device)
                m_DiscoveryPending = False
            End SyncLock

            RaiseEvent DeviceDiscoveryCompleted(Me, New BlueToolsEventArgs(CType(0, EventType)))
        End Sub
    End Class

    Public Class Device

        Private ReadOnly m_Name As String
        Private ReadOnly m_DeviceClass As DeviceClass

        Friend Sub New(ByVal name As String, ByVal deviceClass As DeviceClass)
            m_Name = name
            m_DeviceClass = deviceClass
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property DeviceClass() As DeviceClass
            Get
                Return m_DeviceClass
            End Get
        End Property
    End Class

    Public Class RemoteDevice
        Inherits Device

        Private ReadOnly m_Address As String
        Private ReadOnly m_Services As New List(Of Service)

        Friend Sub New(ByVal name As String, ByVal deviceClass As DeviceClass, ByVal address As String, ByVal services As IEnumerable(Of Service))
            MyBase.New(name, deviceClass)
            m_Address = address
            m_Services.AddRange(services)
        End Sub

        Public ReadOnly Property Address() As String
            Get
                Return m_Address
            End Get
        End Property

        ' The services of the given type that the device offers.
        Public Function DiscoverServices(ByVal type As ServiceType) As Service()
            Return m_Services.Where(Function(s) s.Type = type).ToArray()
        End Function
    End Class

    Public Class Service

        Private ReadOnly m_Type As ServiceType

        Friend Sub New(ByVal type As ServiceType)
            m_Type = type
        End Sub

        Friend ReadOnly Property Type() As ServiceType
            Get
                Return m_Type
            End Get
        End Property
    End Class

    Public Class RemoteService
        Inherits Service

        Private ReadOnly m_Stream As ServiceStream
        Private m_SecurityPolicy As SecurityPolicy

        Friend Sub New(ByVal type As ServiceType, ByVal stream As ServiceStream)
            MyBase.New(type)
            m_Stream = stream
        End Sub

        Public Property SecurityPolicy() As SecurityPolicy
            Get
                Return m_SecurityPolicy
            End Get
            Set(ByVal value As SecurityPolicy)
                m_SecurityPolicy = value
            End Set
        End Property

        ' The connection to the service.
        Public ReadOnly Property Stream() As ServiceStream
            Get
                Return m_Stream
            End Get
        End Property
    End Class

    ' A byte connection to a remote service: bytes written go out to the device, bytes the device
    ' sends wait in a queue until read.
    Public Class ServiceStream

        Private ReadOnly m_Lock As New Object()
        Private ReadOnly m_Incoming As New Queue(Of Byte)
        Private ReadOnly m_Outgoing As New List(Of Byte)
        Private ReadOnly m_Send As Action(Of Byte())

        Friend Sub New(ByVal send As Action(Of Byte()))
            m_Send = send
        End Sub

        ' Bytes received and not yet read.
        Public ReadOnly Property Length() As Long
            Get
                SyncLock m_Lock
                    Return m_Incoming.Count
                End SyncLock
            End Get
        End Property

        Public Sub Write(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
            SyncLock m_Lock
                For i As Integer = offset To offset + count - 1
                    m_Outgoing.Add(buffer(i))
                Next
            End SyncLock
            Flush()
        End Sub

        ' Sends the bytes written so far to the device.
        Public Sub Flush()
            Dim pending As Byte()
            SyncLock m_Lock
                pending = m_Outgoing.ToArray()
                m_Outgoing.Clear()
            End SyncLock
            If pending.Length > 0 Then
                m_Send(pending)
            End If
        End Sub

        ' The next received byte, or -1 when none is waiting.
        Public Function ReadByte() As Integer
            SyncLock m_Lock
                If m_Incoming.Count = 0 Then
                    Return -1
                End If
                Return m_Incoming.Dequeue()
            End SyncLock
        End Function

        ' Bytes that arrive from the device.
        Friend Sub Receive(ByVal data As Byte())
            SyncLock m_Lock
                For Each b As Byte In data
                    m_Incoming.Enqueue(b)
                Next
            End SyncLock
        End Sub
    End Class

End Namespace
