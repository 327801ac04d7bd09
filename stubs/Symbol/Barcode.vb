' Stand-in for the handheld barcode reader's SDK (namespaces Symbol.*). The reader is a device
' that can't be had here: a scan is a line on the program's standard input, read by one
' background thread and handed to each enabled reader that has a read pending.
Imports System.Collections.Generic
Imports System.Threading

Namespace Symbol

    Public Enum Results
        SUCCESS = 0
        CANCELED = 1
        E_SCN_READNOTPENDING = 2
    End Enum

End Namespace

Namespace Symbol.Generic

    Public Class Device
    End Class

End Namespace

Namespace Symbol.StandardForms

    Public Class SelectDevice
        ' The device when there is one, Nothing when there is none.
        Public Shared Function [Select](ByVal title As String, ByVal devices As Symbol.Generic.Device()) As Symbol.Generic.Device
            If devices Is Nothing OrElse devices.Length = 0 Then Return Nothing
            Return devices(0)
        End Function
    End Class

End Namespace

Namespace Symbol.Barcode

    Public Class Device
        Inherits Symbol.Generic.Device

        Public Shared ReadOnly Property Title As String = "Barcode Reader"
        Public Shared ReadOnly Property AvailableDevices As Device() = {New Device()}
    End Class

    Public Enum ReaderDataTypes
        Text
    End Enum

    Public Enum ReaderDataLengths
        DefaultMaximumLength = 256
        MaximumLabel = 4096
    End Enum

    Public Class ReaderData
        Implements IDisposable

        Public Sub New(ByVal type As ReaderDataTypes, ByVal length As ReaderDataLengths)
        End Sub

        Public Property Text As String = ""
        Public Property Result As Results = Results.E_SCN_READNOTPENDING
        Public Property IsPending As Boolean

        Public Sub Dispose() Implements IDisposable.Dispose
            IsPending = False
        End Sub
    End Class

    Public Class ReaderActions
        Private ReadOnly Owner As Reader

        Friend Sub New(ByVal owner As Reader)
            Me.Owner = owner
        End Sub

        Public Sub Enable()
            Reader.Attach(Owner)
        End Sub

        Public Sub Disable()
            Flush()
            Reader.Detach(Owner)
        End Sub

        ' Submits data as the pending read; the next scanned line completes it on this thread.
        Public Sub Read(ByVal data As ReaderData)
            SyncLock Reader.Enabled
                data.IsPending = True
                Owner.Pending = data
                Owner.Context = SynchronizationContext.Current
            End SyncLock
        End Sub

        Public Sub Flush()
            SyncLock Reader.Enabled
                If Owner.Pending IsNot Nothing Then
                    Owner.Pending.Result = Results.CANCELED
                    Owner.Pending.IsPending = False
                    Owner.Pending = Nothing
                End If
            End SyncLock
        End Sub
    End Class

    Public Class Reader
        Implements IDisposable

        Friend Shared ReadOnly Enabled As New List(Of Reader)
        Private Shared LineThread As Thread
        Private Completed As ReaderData
        Friend Pending As ReaderData
        Friend Context As SynchronizationContext

        Public Sub New(ByVal device As Symbol.Generic.Device)
            Actions = New ReaderActions(Me)
        End Sub

        Public ReadOnly Property Actions As ReaderActions

        ' A plain event: a handler added twice runs twice for one scan.
        Public Event ReadNotify As EventHandler

        ' Each completed read is handed out once; a second call for it gets Nothing.
        Public Function GetNextReaderData() As ReaderData
            Dim data As ReaderData = Completed
            Completed = Nothing
            Return data
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Actions.Disable()
        End Sub

        Friend Shared Sub Attach(ByVal owner As Reader)
            SyncLock Enabled
                If Not Enabled.Contains(owner) Then Enabled.Add(owner)
                If LineThread Is Nothing Then
                    LineThread = New Thread(AddressOf ReadLines)
                    LineThread.IsBackground = True
                    LineThread.Start()
                End If
            End SyncLock
        End Sub

        Friend Shared Sub Detach(ByVal owner As Reader)
            SyncLock Enabled
                Enabled.Remove(owner)
            End SyncLock
        End Sub

        Private Shared Sub ReadLines()
            Dim line As String = Console.In.ReadLine()
            Do While line IsNot Nothing
                SyncLock Enabled
                    For Each owner As Reader In Enabled
                        owner.Complete(line)
                    Next
                End SyncLock
                line = Console.In.ReadLine()
            Loop
        End Sub

        ' A line that comes while no read is pending is dropped, as a trigger with no read submitted.
        Private Sub Complete(ByVal line As String)
            Dim data As ReaderData = Pending
            If data Is Nothing Then Return
            Pending = Nothing
            data.Text = line
            data.Result = Results.SUCCESS
            data.IsPending = False
            Completed = data
            If Context Is Nothing Then
                RaiseEvent ReadNotify(Me, EventArgs.Empty)
            Else
                Context.Post(Sub(state) RaiseEvent ReadNotify(Me, EventArgs.Empty), Nothing)
            End If
        End Sub
    End Class

End Namespace

Namespace Symbol.Exceptions

    Public Class InvalidRequestException
        Inherits Exception
    End Class

    Public Class OperationFailureException
        Inherits Exception

        Public Property Result As Integer
    End Class

    Public Class UnimplementedFunctionException
        Inherits Exception
    End Class

    Public Class InvalidIndexerException
        Inherits Exception
    End Class

End Namespace
