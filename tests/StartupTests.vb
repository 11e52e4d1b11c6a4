''' <summary>
''' Checks after start-up, on the UI thread, that the county list mirrors the county table and that
''' the soil D50 table is loaded.
''' </summary>
Public Class StartupTests
    <Fact>
    Public Sub StartLoadsCountiesAndD50Table()
        OnUi(Sub()
                 Assert.Contains("Adams", frmSiteIdentification1.cmboCounty.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                 Assert.Equal(modZallerelCounties.ZallerelCountiesDT.Rows.Count, frmSiteIdentification1.cmboCounty.Items.Count)
                 ' Rows(4) is the fifth row, since DataTable rows are numbered from zero.
                 Assert.Equal("Coarse Sand", modSoilD50.SoilD50DT.Rows(4)("SoilClass"))
                 Assert.Equal("0.04", modSoilD50.SoilD50DT.Rows(4)("D50"))
             End Sub)
    End Sub
End Class
