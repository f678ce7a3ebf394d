Imports CalmeLia

Public Class SptFormTests

    ' The start as My.MyApplication does it: the main window is created and shown. The licence
    ' stand-in refuses, so the window runs in trial mode, loads the shipped example and calculates
    ' the correlations for its first depth.
    <Fact>
    Public Sub Start_OpensTrialModeWithTheExampleCalculated()
        ' Units chosen beforehand, so the first-run question (a modal window) does not come up.
        SaveSetting("CalmeLia", "Options", "Units", "1")
        Using frm As New SptForm()
            frm.Show()
            Assert.True(IsTrialVersion)
            Assert.Same(frm, frmSPT)
            Assert.EndsWith("Example.spt", frm.lblFilename.Text)
            Assert.True(frm.SptGrid.Rows.Count > 2)
            Assert.NotNull(frm.SptGrid.GetData(1, "n60"))
            Assert.True(frm.dgCorrelations.Rows.Count > 1)
            Assert.False(String.IsNullOrEmpty(CStr(frm.dgCorrelations.GetData(1, "val"))))
            frm.Close()
        End Using
    End Sub

End Class
