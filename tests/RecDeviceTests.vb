''' <summary>録音デバイス hands the Sound panel's command to the command interpreter that ComSpec names.</summary>
Public Class RecDeviceTests
    Public Shared Sub RecDeviceRunsComSpecWithTheSoundPanel()
        ' The script writes its arguments to this file, so the test can read back exactly what the
        ' ribbon passed to the interpreter.
        Dim said = Path.Combine(Path.GetTempPath(), "wreppro-comspec.txt")
        Dim script = said & ".sh"
        ' Deleting the file first means one left by an earlier run cannot satisfy the check.
        File.Delete(said)
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$*"" > " & said & vbLf)
        ' The script is started directly as the interpreter, so it needs the execute bit.
        Process.Start("chmod", "+x " & script).WaitForExit()
        Dim comspec = Environment.GetEnvironmentVariable("ComSpec")
        ' ComSpec is swapped for the script here and restored in Finally, so later code sees the
        ' original value.
        Environment.SetEnvironmentVariable("ComSpec", script)
        Try
            With Harness.Ribbon
                ' Snapshot of the three session buttons, compared after the click to show the
                ' device button changes none of them.
                Dim buttons = {.BtnSRStart.Enabled, .BtnSRStop.Enabled, .BtnReset.Enabled}
                .BtnRecDevice.PerformClick()
                Harness.Check(File.Exists(said) AndAlso File.ReadAllText(said).Trim() = "/ccontrol.exe mmsys.cpl,,1", "the Sound panel's command")
                Harness.Check(buttons.SequenceEqual({.BtnSRStart.Enabled, .BtnSRStop.Enabled, .BtnReset.Enabled}), "buttons unchanged")
            End With
        Finally
            Environment.SetEnvironmentVariable("ComSpec", comspec)
        End Try
    End Sub
End Class
