''' <summary>
''' The program's start: modStandard's constructor reads the settings into the session, then the
''' main window runs.
''' </summary>
Public Module modMain
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmStart(New modStandard.modStandard()))
    End Sub
End Module
