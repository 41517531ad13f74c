Imports System.ServiceProcess

''' <summary>
''' Queries, stops and starts a Windows service by name.
''' </summary>
Public Class ServiceControlManager
    ''' <summary>
    ''' The values follow ServiceControllerStatus; Unknown stands for a service that can't be queried.
    ''' </summary>
    Public Enum ServiceState
        Unknown = 0
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    ''' <summary>
    ''' A service that is not installed, or can't be queried at all, is Unknown, never Running.
    ''' </summary>
    Public Shared Function GetServiceStatus(ByVal name As String) As ServiceState
        Try
            Using controller As New ServiceController(name)
                Return CType(controller.Status, ServiceState)
            End Using
        Catch ex As Exception
            Return ServiceState.Unknown
        End Try
    End Function

    Public Shared Sub StopService(ByVal name As String)
        Using controller As New ServiceController(name)
            controller.Stop()
            controller.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
        End Using
    End Sub

    Public Shared Sub StartService(ByVal name As String)
        Using controller As New ServiceController(name)
            controller.Start()
            controller.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
        End Using
    End Sub
End Class
