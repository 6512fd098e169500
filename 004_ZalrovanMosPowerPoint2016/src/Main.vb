' Starts the application. It stops early if another process with the same name is running, or if
' PowerPoint16Manager reports that the application is not installed. Otherwise it copies the saved
' settings into SettingUtility, subscribes to its ValueChanged event and hands control to the core
' Run. Later setting changes come back through SettingsChanged. Office applications are quit once
' Run returns or fails.
Imports System.IO
Imports System.Threading
Imports Zalrovan.Mos.Mos2016.Core

Public Class Main
  Private Const IsTrial As Boolean = False
  <STAThread>
  Public Shared Sub Main()
    ' The count includes this process, so more than one means another instance is already running.
    If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess().ProcessName).Length > 1 Then
      MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Exit Sub
    End If

    Try
      AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Application_ThreadException

      Dim coursedExtensions As New List(Of String)
      coursedExtensions.AddRange(My.Resources.CourseApplicationExtension.Split(","c))

      If PowerPoint16Manager.Instance.IsInstalledApplication() = False Then
        MessageBox.Show(My.Resources.MessageIsNotInstalledOfficeApplication, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Exit Sub
      End If

      ' These values are copied before the handler is attached, so the assignments never reach
      ' SettingsChanged.
      SettingUtility.Instance.SettingsButton_Visible = My.Settings.SettingsButton_Visible
      SettingUtility.Instance.ResultDatSavePath = My.Settings.ResultDatSavePath
      SettingUtility.Instance.UserName = My.Settings.UserName
      SettingUtility.Instance.LastUpdateVersion = My.Settings.LastUpdateVersion

      AddHandler SettingUtility.Instance.ValueChanged, AddressOf SettingsChanged

      Mos2016.Core.Main.Run(My.Application.CommandLineArgs, False, "EXCEL")
    Catch ex As Exception
      LogUtility.WriteException(ex, TraceEventType.Critical, "Main Exception")
    Finally
      QuitOfficeApplications()
    End Try
  End Sub

  Private Shared Sub QuitOfficeApplications()
    OfficeManagerFactory.Quit()
  End Sub

  Private Shared Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
    LogUtility.WriteException(e.Exception, TraceEventType.Critical, "Application_ThreadException Start")

    Try
      QuitOfficeApplications()
    Catch ex As Exception
      LogUtility.WriteException(ex, TraceEventType.Critical, "Application_ThreadException Quit")
    Finally
      ' Exit sits in Finally so the application closes even if quitting Office throws.
      Application.Exit()
    End Try
  End Sub

  Private Shared Sub SettingsChanged(key As String, value As String)
    ' My.Settings still holds the old folder here because it is overwritten only below, so result
    ' data moves from the old folder to the new one before the new value is stored. With no old
    ' folder set, nothing is moved.
    If key.Equals("ResultDatSavePath") Then
      If Not String.IsNullOrWhiteSpace(My.Settings.ResultDatSavePath) Then
        FileUtility.MoveResultData(New DirectoryInfo(My.Settings.ResultDatSavePath), New DirectoryInfo(value))
      End If
    End If

    My.Settings(key) = value
    My.Settings.Save()
  End Sub

End Class
