' Starts the desktop application: Main fills shared global values such as the software kind,
' names, version setting, icon and progress callback, configures Windows Forms styles, DPI and
' exception handling, then hands control to claifExpert.Boot. claifExpert overrides clSystemBoot
' hooks: LoadMainForm starts the module-level HTTP server with the data block and then shows the
' main window modally, and LoadSplash supplies the splash form.
Imports eAgentur
Imports System.Reflection
Imports eAgentur.mdGlobals
Imports eAgentur.mdTools

Module mdStartup



    ''' <summary>
    ''' Stays Nothing until LoadMainForm creates and starts it.
    ''' </summary>
    Public Server As aifExpert.Server.clHTTPServer

    ''' <summary>
    ''' Die Hauptanwendungs-Einstiegsmethode.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()

        Software = mdFieldmap.enSoftware.aifExpert
        ExeName = "aifExpert"
        ExecutableName = "aifExpert"
        SoftwareName = "aifExpert"
        VersionSettingName = "FE_Version_AIF"
        mdGlobals.StartupProgress = New eAgentur.clProgressCallback(1)
        SoftwareIcon = mimevel.res.Icons.aifExpert
        clSystemBoot.InitDpiAwareness()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
#If NET Then
        Application.SetHighDpiMode(HighDpiMode.SystemAware)
#End If
        ' Must run before any window is created, otherwise Windows Forms throws.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
#If NET Then
        Application.SetDefaultFont(New Font("Segoe Ui", 8))
#End If

        Try
            ' Passing False makes a missing type return Nothing instead of throwing; any other
            ' failure is swallowed so startup continues.
            Dim t = Type.GetType("System.Windows.Forms.Integration.ElementHost, WindowsFormsIntegration, Version=3.0.0.0, Culture=neutral, PublicKeyToken=31bf3856ad364e35", False)
            If t IsNot Nothing Then Activator.CreateInstance(t)
        Catch
        End Try

        Dim claif As New claifExpert()
        claif.Boot()

    End Sub

    Public Class claifExpert
        Inherits clSystemBoot

        Public Overrides Sub LoadMainForm(DataBlock As clDataBlock)

            Server = New aifExpert.Server.clHTTPServer(DataBlock)
            Server.Start()

            Dim frmMainWnd As frmAIFMain = frmAIFMain.GetInstance(DataBlock)

            Try
                SetMainForm(frmMainWnd)

                ' VisibleChanged also fires on hide, so the check runs the follow-up only while
                ' the window is shown, and again on every later show.
                AddHandler frmMainWnd.VisibleChanged, Sub()
                                                          If frmMainWnd.IsHandleCreated AndAlso frmMainWnd.Visible Then OnShowMainWndAIFM(frmMainWnd)
                                                      End Sub

                ' Blocks until the main window closes; errors from setup or the dialog go to
                ' ShowError.
                frmMainWnd.ShowDialogWithPos(Nothing)
            Catch ex As Exception
                ShowError(ex)
            End Try

        End Sub

        Public Overrides Function LoadSplash() As frmSplash
            Return New frmSplash(True)
        End Function


        Protected Sub OnShowMainWndAIFM(frmMainWnd As IMainForm)

            If User.IsInGroup("mimevel-support-mitarbeiter") Then frmMainWnd.InitMimevelSupportUserChooser()

            AifExpertServices.CheckCurrentStable(frmMainWnd.DataBlock)

        End Sub
    End Class


End Module
