Imports ShowIGC

Public Class MainWindowTests
    <Fact>
    Public Sub M0_MainWindowOpensWithItsMenusAndPanels()
        Dim f As New frmShowIGC
        f.Show()
        Application.DoEvents()
        Assert.True(f.Visible)
        Assert.True(f.mnuHaupt.MenuItems.Count > 5)
        Assert.True(f.picMap.Visible And f.picBaro.Visible And f.txtBox.Visible)
        f.Close()
    End Sub
End Class
