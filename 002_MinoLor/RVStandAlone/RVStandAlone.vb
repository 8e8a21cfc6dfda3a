' The stand-alone report viewer that ViewerInterface starts for a runExe message: it views the
' message that ViewerInterface left in Temp\ExeTemp.
Imports MinoLor.Interfaces

Module RVStandAlone
    <STAThread>
    Sub Main()
        Dim viewer As New ViewerInterface With {.ExecMode = ViewerInterface.ExecuteMode.Exec}
        viewer.Msg = IO.File.ReadAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\ExeTemp")
        viewer.Execute()
    End Sub
End Module
