' Stand-in for System.ServiceProcess.ServiceController, the Windows Service Control Manager, which
' Mono does not implement; compiled into the program only when it isn't built on Windows.
' A registered service is a file, named after it, in the folder that TEXTMARSHAL_SCM_DIR names; the
' file holds the service's state, which Status reads once and keeps until Refresh. stubs/sc.exe
' registers services there.
Imports System.IO
Imports System.ServiceProcess

Public Class ServiceController
    Private ReadOnly Name As String
    ''' <summary>
    ''' The state last read, kept until Refresh as the SCM's class keeps it
    ''' </summary>
    Private KnownStatus As ServiceControllerStatus?

    Public Sub New(ByVal Name As String)
        Me.Name = Name
    End Sub

    ''' <summary>
    ''' The service's name; throws if no service of that name is registered
    ''' </summary>
    Public ReadOnly Property ServiceName As String
        Get
            If Not File.Exists(StateFile) Then Throw New InvalidOperationException("Service " & Name & " was not found on computer '.'.")
            Return Name
        End Get
    End Property

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            If KnownStatus Is Nothing Then KnownStatus = [Enum].Parse(GetType(ServiceControllerStatus), File.ReadAllText(StateFile).Trim())
            Return KnownStatus
        End Get
    End Property

    Public Sub Refresh()
        KnownStatus = Nothing
    End Sub

    Public Sub Start()
        SetStatus(ServiceControllerStatus.Running)
    End Sub

    Public Sub [Stop]()
        SetStatus(ServiceControllerStatus.Stopped)
    End Sub

    Public Sub WaitForStatus(ByVal Desired As ServiceControllerStatus, ByVal Timeout As TimeSpan)
        Dim Deadline As Date = Now + Timeout
        Refresh()
        While Status <> Desired
            If Now > Deadline Then Throw New System.ServiceProcess.TimeoutException("Time out has expired and the operation has not been completed.")
            Threading.Thread.Sleep(100)
            Refresh()
        End While
    End Sub

    Private ReadOnly Property StateFile As String
        Get
            Return Path.Combine(Environment.GetEnvironmentVariable("TEXTMARSHAL_SCM_DIR"), Name)
        End Get
    End Property

    Private Sub SetStatus(ByVal NewStatus As ServiceControllerStatus)
        ' Reading ServiceName throws for a service that isn't registered.
        ServiceName.ToString()
        File.WriteAllText(StateFile, NewStatus.ToString())
    End Sub
End Class
