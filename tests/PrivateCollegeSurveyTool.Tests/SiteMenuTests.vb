Public Class SiteMenuTests
    <Fact>
    Public Sub SavedSitesShowAgainWithTheirProvince()
        NewDatabase()
        Dim form = Forms.frmSiteMenu
        form.Show()
        Type(form.gridSites, 2, 4, "7")
        Type(form.gridSites, 3, 4, "North Campus")
        form.gridSites.SetText(4, 4, "GP")
        Assert.Equal(Color.Yellow, form.cmdSave.BackColor)
        form.cmdSave.PerformClick()
        Dim saved = Rows("select * from tbl_GeneralCollegeInformation where collegeemisnumber = 500 and campusnumber = 7")
        Assert.Equal("GP", saved(0)("Province").ToString)
        Assert.Equal("7", saved(0)("ProvinceCD").ToString)
        CloseAll()
    End Sub
End Class
