Imports System.Security.Principal

Namespace Global.eAgentur

    Public Module mdFieldmap
        Public Enum enSoftware
            aifExpert
        End Enum
    End Module

    ''' <summary>
    ''' Process-wide state shared by all modules here: SoftwareName captions message boxes and
    ''' forms, and MainForm owns the message boxes.
    ''' </summary>
    Public Module mdGlobals
        Public Software As enSoftware
        Public ExeName, ExecutableName, SoftwareName, VersionSettingName As String
        Public StartupProgress As clProgressCallback
        Public SoftwareIcon As Icon
        Public MainForm As Form
        ''' <summary>
        ''' Created once when the module is first used, so every caller shares this one object.
        ''' </summary>
        Public User As New clUser
    End Module

    Public Module mdTools
        Public Sub ShowError(ex As Exception)
            MessageBox.Show(MainForm, ex.Message, SoftwareName)
        End Sub
    End Module

    Public Class clProgressCallback
        Public ReadOnly Steps As Integer
        Public Sub New(Steps As Integer)
            Me.Steps = Steps
        End Sub
    End Class

    Public Class clUser
        Public Function IsInGroup(Group As String) As Boolean
            ' Builds a fresh principal from the current Windows account on each call and checks
            ' its membership in the given group or role.
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(Group)
        End Function
    End Class

    Public Class clDataBlock
        ''' <summary>
        ''' Reads the application's appSettings section; lookups of absent keys give Nothing.
        ''' </summary>
        Public ReadOnly Settings As Specialized.NameValueCollection = Configuration.ConfigurationManager.AppSettings
    End Class

    Public Interface IMainForm
        ReadOnly Property DataBlock As clDataBlock
        Sub InitMimevelSupportUserChooser()
    End Interface

    Public Class frmSplash
        Inherits Form
        ''' <summary>
        ''' The caption comes from SoftwareName, so that global must be set before a splash is
        ''' built.
        ''' </summary>
        Public Sub New(TopMost As Boolean)
            Me.TopMost = TopMost
            Text = SoftwareName
        End Sub
    End Class

    Public MustInherit Class clSystemBoot
        Private Declare Function SetProcessDPIAware Lib "user32" () As Boolean

        Public Shared Sub InitDpiAwareness()
            ' The user32 call exists only on Windows NT platforms, and it affects only windows
            ' created after it runs.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetProcessDPIAware()
        End Sub

        ''' <summary>
        ''' Fixed order: show the splash, build the data block, close the splash, then hand the
        ''' block to the subclass's main form.
        ''' </summary>
        Public Sub Boot()
            Dim Splash = LoadSplash()
            Splash.Show()
            Dim DataBlock As New clDataBlock
            Splash.Close()
            LoadMainForm(DataBlock)
        End Sub

        Public MustOverride Sub LoadMainForm(DataBlock As clDataBlock)

        Public MustOverride Function LoadSplash() As frmSplash

        ''' <summary>
        ''' The form stored here becomes the owner of later message boxes.
        ''' </summary>
        Protected Sub SetMainForm(Form As Form)
            MainForm = Form
        End Sub
    End Class

End Namespace
