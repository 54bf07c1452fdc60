Public Class ScreensTests

    <Fact>
    Public Sub WorkFormKeepsItsMinimumSizeOnceShown()
        Using frm As New frmMasterWorkForm()
            frm.MasterWorkFormSize = sseMasterWorkFormSize.wfsLarge
            frm.Size = New Size(300, 200)
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.Width >= 1000 AndAlso frm.Height >= 775, frm.Size.ToString())
        End Using
    End Sub

End Class
