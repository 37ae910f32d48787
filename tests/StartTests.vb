''' <summary>
''' Opens frmMain against the test folders and checks its tree, its report list and its chart types
''' with no licence. It also exercises TagManage's machine tag, its tag matching and its licence
''' reading.
''' </summary>
Public Class StartTests
    Inherits ProgramTest
    <Fact>
    Public Sub MainWindowLoadsTreeReportsAndChartTypesInTrialMode()
        Using frm As New frmMain
            frm.Show()
            Application.DoEvents()
            Assert.Equal("店铺数据", frm.tvprojects.Nodes(0).Text)
            Assert.DoesNotContain(frm.tvprojects.Nodes(0).Nodes.Cast(Of TreeNode), Function(n) n.Text = "temp")
            ' There are eleven report nodes, tagged 1 to 11 in order.
            Assert.Equal({"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11"}, frm.tvreports.Nodes.Cast(Of TreeNode).Select(Function(n) n.Tag.ToString()).ToArray())
            Assert.Equal(6, frm.TSCChartType.Items.Count)
            Assert.False(CatchShop._blnPower)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub TagOfThisMachineIsNotEmpty()
        Assert.NotEqual("", TagManage.GetTag())
    End Sub

    <Fact>
    Public Sub CheckTagMatchesAnySharedItemIgnoringCase()
        ' A match needs just one shared comma-separated item, compared without regard to case.
        Assert.True(TagManage.CheckTag("AB12,CD34", "ef56,cd34"))
        Assert.False(TagManage.CheckTag("AB12,CD34", "EF56"))
    End Sub

    <Fact>
    Public Sub GetLicOnAFileThatIsNoLicenceLeavesNoTagAndToday()
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(path, New Byte(1023) {})
        Dim tag As String = "x", lastdate As Date
        ' A file that is no licence leaves tag empty, even though it started as x, and sets
        ' lastdate to today.
        TagManage.GetLic(path, tag, lastdate)
        Assert.Equal("", tag)
        Assert.Equal(Date.Today, lastdate.Date)
        IO.File.Delete(path)
    End Sub
End Class
