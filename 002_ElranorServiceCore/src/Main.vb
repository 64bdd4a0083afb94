' Controls one Windows service, named through ServiceName, from a Windows Forms window. The window
' installs or removes the service executable with InstallUtil, starts, stops and restarts the
' service, and shows its status. RefreshStatu is the one place that reads the service state and
' turns buttons on or off to match it; it runs on load and after each action. The Settings and
' About buttons only raise FrmSettingShow and FrmAbout, so the hosting code decides what those
' show. ServiceName must be set before any action, because RefreshStatu returns early while it is
' empty.
Imports System.ServiceProcess
Public Class Main
    Public Event FrmSettingShow As EventHandler
    Public Event FrmAbout As EventHandler
    Private _ServiceName As String = ""
    Public Property ServiceName As String
        Get
            Return _ServiceName
        End Get
        Set(value As String)
            ' Setting the name also sets the window title, so the title always names the service
            ' being controlled.
            _ServiceName = value
            Me.Text = _ServiceName
        End Set
    End Property

    Public Property ServiceImage As Image
        Get
            ' The image has no field of its own; the picture box holds it.
            Return PictureBox2.Image
        End Get
        Set(value As Image)
            PictureBox2.Image = value
        End Set
    End Property

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' Nothing happens unless the host has attached a handler to this event.
        RaiseEvent FrmSettingShow(Me, EventArgs.Empty)

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        RaiseEvent FrmAbout(Me, EventArgs.Empty)
    End Sub
    Private Sub BtnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnInstall.Click
        ' The executable is expected beside this application and named after the service. For
        ' example, ServiceName "Foo" with startup path C:\App gives C:\App\Foo.exe.
        Dim Service As String = Application.StartupPath & "\" & ServiceName & ".exe"
        If IO.File.Exists(Service) Then
            Dim stm As String = "C:\WINDOWS\Microsoft.NET\Framework\v4.0.30319\InstallUtil """ + Service & """"
            ' Shell returns as soon as the command window starts, without waiting for InstallUtil.
            ' The /k switch keeps that window open with its output. The refresh below therefore
            ' shows the state at the moment of launch.
            Shell("CMD.EXE /k " + stm)
        Else
            MsgBox(Service & " غير موجود")
        End If
        RefreshStatu()
    End Sub

    Private Sub BtnUnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUnInstall.Click
        Dim Service As String = Application.StartupPath & "\" & ServiceName & ".exe"
        If IO.File.Exists(Service) Then
            ' The /u switch makes InstallUtil uninstall the same executable that the install
            ' button registers.
            Dim stm As String = "C:\WINDOWS\Microsoft.NET\Framework\v4.0.30319\installutil /u """ + Service & """"
            Shell("CMD.EXE /k " + stm)
        Else
            MsgBox(Service & " غير موجود")
        End If
        RefreshStatu()
    End Sub
    Public Sub RefreshStatu()
        TxtStatu.Text = ""
        ' With no name set, the status stays blank and the buttons keep their current enabled
        ' state.
        If ServiceName = "" Then
            Exit Sub
        End If
        Dim ctrl As ServiceController
        ctrl = New ServiceController(ServiceName)
        ' Existence is checked before Status is read, because reading Status for a service that is
        ' not installed throws.
        If Not DoesServiceExist(ServiceName) Then
            TxtStatu.Text = "Un installed"
            TxtStatu.ForeColor = Color.Red
            BtnStart.Enabled = False
            BtnREstart.Enabled = False
            BtnStop.Enabled = False
            BtnUnInstall.Enabled = False
            BtnInstall.Enabled = True

            Exit Sub
        End If
        BtnUnInstall.Enabled = True
        BtnInstall.Enabled = False

        If (ctrl.Status.Equals(ServiceControllerStatus.Running)) Then

            TxtStatu.Text = "Running"
            TxtStatu.ForeColor = Color.Green
            BtnStart.Enabled = False
            BtnREstart.Enabled = True
            BtnStop.Enabled = True
        ElseIf (ctrl.Status.Equals(ServiceControllerStatus.Stopped)) Then
            TxtStatu.Text = "Stopped"
            TxtStatu.ForeColor = Color.Black
            BtnStart.Enabled = True
            BtnREstart.Enabled = False
            BtnStop.Enabled = False
        Else
            TxtStatu.Text = ctrl.Status.ToString
            TxtStatu.ForeColor = Color.Black
            BtnStart.Enabled = True
            BtnREstart.Enabled = True
            BtnStop.Enabled = True

        End If
    End Sub
    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        Try
            Dim scTest As ServiceController
            ' the name of the service
            scTest = New ServiceController(ServiceName)

            Dim timeout As TimeSpan
            timeout = TimeSpan.FromMinutes(10)
            scTest.Start()
            ' The form blocks here until the service reaches Running or the timeout passes; any
            ' failure, the timeout included, is shown in full in a message box.
            scTest.WaitForStatus(ServiceControllerStatus.Running, timeout)
            RefreshStatu()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Private Function DoesServiceExist(ByVal nameToFind As String) As Boolean
        ' Equals here is an exact, case-sensitive match. A service registered under a name that
        ' differs only in case counts as not installed.
        Return ServiceController.GetServices().Any(Function(sc) sc.ServiceName.Equals(nameToFind))
    End Function
    Private Sub BtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStop.Click
        Try
            Dim scTest As ServiceController
            ' the name of the service
            scTest = New ServiceController(ServiceName)


            Dim timeout As TimeSpan
            timeout = TimeSpan.FromMinutes(10)
            scTest.Stop()
            scTest.WaitForStatus(ServiceControllerStatus.Stopped, timeout)
            RefreshStatu()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub BtnREstart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnREstart.Click
        Try
            Dim scTest As ServiceController
            ' the name of the service
            scTest = New ServiceController(ServiceName)


            Dim timeout As TimeSpan
            timeout = TimeSpan.FromMinutes(10)
            ' Stop, then a wait for Stopped, must come before Start, because Start throws while
            ' the service is still running. Each wait has its own ten-minute limit.
            scTest.Stop()
            scTest.WaitForStatus(ServiceControllerStatus.Stopped, timeout)
            scTest.Start()
            scTest.WaitForStatus(ServiceControllerStatus.Running, timeout)
            RefreshStatu()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the first status text and button states before the user can click anything.
        RefreshStatu()
    End Sub
End Class
