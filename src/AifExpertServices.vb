Imports eAgentur

''' <summary>
''' Compares the configured stable version with this assembly's version and tells the user when they
''' differ; a missing setting also counts as different.
''' </summary>
Public Module AifExpertServices

    Public Sub CheckCurrentStable(DataBlock As clDataBlock)
        Dim Stable = DataBlock.Settings(VersionSettingName)
        If Stable <> GetType(AifExpertServices).Assembly.GetName().Version.ToString() Then
            MessageBox.Show(MainForm, $"Version {Stable} is the current stable version.", SoftwareName)
        End If
    End Sub

End Module
