Imports System.Management

Namespace Common.Bus

    ''' <summary>
    ''' Watches WMI for instances of Win32_USBControllerdevice being created or deleted and
    ''' re-raises them as DriveInserted and DriveRemoved. The condition matches any device attached
    ''' to a USB controller, not only storage drives. Handlers run on the watcher's thread, not on
    ''' the thread that created the detector.
    ''' </summary>
    Public Class SBDriveDetector
        Implements IDisposable

        ' Events that can be broadcast to clients. 

        ' An event can be fired by the server and caught by a client by
        ' registering a method to receive the event.
        Public Event DriveInserted(sender As Object, e As EventArgs)
        Public Event DriveRemoved(sender As Object, e As EventArgs)

        Private proInsertW As ManagementEventWatcher = Nothing 'WMI event watcher object.
        Private proRemoveW As ManagementEventWatcher = Nothing 'WMI event watcher object.
        Private disposedValue As Boolean = False        ' To detect redundant calls

#Region "SBEventLog"

        ''' <summary>
        ''' Both watchers start here. A failure in either is written to the console and swallowed,
        ''' so construction does not throw for it, but the detector may then raise only one of the
        ''' events or none.
        ''' </summary>
        Public Sub New()
            ' This call is required to start Drive detection.
            AddInsertUSBHandler()
            AddRemoveUSBHandler()
        End Sub

        ''' <summary>
        ''' The handler is removed before Stop, so no further EventArrived reaches this object. The
        ''' fields are set to Nothing, so a second call does nothing.
        ''' </summary>
        Private Sub TerminateDriveDector()

            If Not IsNothing(proInsertW) Then

                'Deregister event handler, so we can garbage collect the object.
                RemoveHandler proInsertW.EventArrived, AddressOf Me.USBInserted
                proInsertW.Stop()
                proInsertW = Nothing
            End If

            If Not IsNothing(proRemoveW) Then
                'Deregister event handler, so we can garbage collect the object.
                RemoveHandler proRemoveW.EventArrived, AddressOf Me.USBRemoved
                proRemoveW.Stop()
                proRemoveW = Nothing
            End If

        End Sub

        Private Sub AddRemoveUSBHandler()

            Dim proMS As New ManagementScope("root\CIMV2")
            proMS.Options.EnablePrivileges = True

            Try
                Dim query As String = "__InstanceDeletionEvent"
                Dim proQuery As New WqlEventQuery()
                proQuery.EventClassName = query
                ' WMI polls for these intrinsic events every 3 seconds, so a notification can
                ' arrive up to 3 seconds after the device change.
                proQuery.WithinInterval = New TimeSpan(0, 0, 3)

                proQuery.Condition = "TargetInstance ISA 'Win32_USBControllerdevice'"
                Me.proRemoveW = New ManagementEventWatcher(proMS, proQuery)

                'Register event handler that will deal with the event raised by our 
                'management event watcher object.
                AddHandler proRemoveW.EventArrived, AddressOf Me.USBRemoved
                proRemoveW.Start()


            Catch e As Exception
                ' The exception ends here. The field may still hold a watcher that was created but
                ' never started.
                Console.WriteLine(e.Message)
                If Not proRemoveW Is Nothing Then
                    proRemoveW.Stop()

                End If
            End Try


        End Sub

        Private Sub AddInsertUSBHandler()


            Dim proMS As New ManagementScope("root\CIMV2")
            proMS.Options.EnablePrivileges = True

            Try
                Dim proQuery As New WqlEventQuery()
                proQuery.EventClassName = "__InstanceCreationEvent"
                proQuery.WithinInterval = New TimeSpan(0, 0, 3)

                proQuery.Condition = "TargetInstance ISA 'Win32_USBControllerdevice'"
                Me.proInsertW = New ManagementEventWatcher(proMS, proQuery)

                'Register event handler that will deal with the event raised by our 
                'management event watcher object.
                AddHandler proInsertW.EventArrived, AddressOf Me.USBInserted
                proInsertW.Start()

            Catch e As Exception
                Console.WriteLine(e.Message)
                If Not proInsertW Is Nothing Then
                    proInsertW.Stop()

                End If
            End Try


        End Sub


        ''' <summary>
        ''' The sender passed on is the WMI watcher, not this detector, and e is the watcher's event
        ''' arguments unchanged.
        ''' </summary>
        Private Sub USBInserted(sender As Object, e As EventArgs)

            ' Alert all clients that are attached to the DriveInserted event
            RaiseEvent DriveInserted(sender, e)
        End Sub


        Private Sub USBRemoved(sender As Object, e As EventArgs)

            ' Alert all clients that are attached to the DriveRemoved event
            RaiseEvent DriveRemoved(sender, e)
        End Sub

#End Region


        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' Only the watchers are released, and only when called from Dispose. There is no
            ' finalizer, so an undisposed detector keeps its watchers running.
            If Not Me.disposedValue Then
                If disposing Then
                    TerminateDriveDector()
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class ' End SBDriveDetector
End Namespace
