Imports eAgentur

Public Class frmAIFMain
    Inherits Form
    Implements IMainForm

    ''' <summary>
    ''' The one shared form; it is created on the first GetInstance call.
    ''' </summary>
    Private Shared Instance As frmAIFMain
    Private WithEvents UserChooser As New ComboBox With {.Dock = DockStyle.Top}

    Public ReadOnly Property DataBlock As clDataBlock Implements IMainForm.DataBlock

    ''' <summary>
    ''' Only the first call's DataBlock is used; later calls return the existing form and ignore
    ''' their argument.
    ''' </summary>
    Public Shared Function GetInstance(DataBlock As clDataBlock) As frmAIFMain
        If Instance Is Nothing Then Instance = New frmAIFMain With {._DataBlock = DataBlock, .Text = SoftwareName, .Icon = SoftwareIcon}
        Return Instance
    End Function

    Public Sub ShowDialogWithPos(Owner As IWin32Window)
        ' Centres the form on the screen, then blocks the caller until the modal dialog closes.
        StartPosition = FormStartPosition.CenterScreen
        ShowDialog(Owner)
    End Sub

    Public Sub InitMimevelSupportUserChooser() Implements IMainForm.InitMimevelSupportUserChooser
        ' Semicolon-separated list from the "Users" setting, for example "a;b" becomes the two
        ' choices "a" and "b".
        UserChooser.DataSource = DataBlock.Settings("Users").Split(";"c)
        Controls.Add(UserChooser)
    End Sub

    Private Sub UserChooser_SelectedIndexChanged() Handles UserChooser.SelectedIndexChanged
        ' With "b" selected, the caption becomes SoftwareName followed by " - b".
        Text = $"{SoftwareName} - {UserChooser.Text}"
    End Sub

End Class
