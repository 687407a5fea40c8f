''' <summary>
''' Resetting the statistics, from the statistics tab, against the stand-in.
''' </summary>
Public Class StatisticsTests

    <Fact>
    Public Sub Reset_AzzeraIParzialiEScriveChiEQuando()
        Using p As New Programma("arm")
            prmConfig.flag_enable_super_user = True
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal("12", p.Form.tblStats.GetControlFromPosition(2, 1).Text)
            p.Form.TabControl1.SelectedTab = p.Form.tabStatistiche
            p.Form.btnReset.Focus()
            Assert.EndsWith(": OK", p.Premi(p.Form.btnReset))
            Assert.Equal("0.00", p.Form.txtTotParziale.Text)
            Assert.Equal("0", p.Form.tblStats.GetControlFromPosition(2, 1).Text)
            Assert.Contains("partials 0,0,0,", p.StatoDispositivo())
            ' A later read shows the reset as the device keeps it.
            Assert.EndsWith(": OK", p.Premi(p.Form.ButtonLeggiDaDevice))
            Assert.Equal("0", p.Form.tblStats.GetControlFromPosition(2, 1).Text)
            ' The reset also writes who did it and when, and the device returns both on the next
            ' read.
            Assert.Equal("COINSELECTOREXE", p.Form.LabelStats_Chi.Text.Trim)
            Assert.StartsWith(Date.Today.ToShortDateString & " ", p.Form.LabelStats_TimeStamp.Text)
            ' A control's Visible is true only while its tab is shown, so the statistics tab is
            ' selected again after the read.
            p.Form.TabControl1.SelectedTab = p.Form.tabStatistiche
            Assert.True(p.Form.LabelStats_Chi.Visible)
        End Using
    End Sub
End Class
