''' <summary>
''' Checks the main form's first start with no saved settings: the stamp bar shows TEXT and the
''' three default stamps, the title shows the unregistered-licence text, and the
''' operating-environment XML file is written.
''' </summary>
Public Class StartTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithStampBarAndWritesSettings()
        File.Delete(DataFile("operatingenvironment.xml"))
        Using frm As New FormMain()
            frm.Show()
            Pump()
            Dim bar As ToolStrip = Priv(frm, "toolStrip_Annotation")
            Dim tips = bar.Items.OfType(Of ToolStripButton).Select(Function(b) b.ToolTipText).ToList()
            Assert.Equal({"TEXT", "社外秘", "重要", "日付印"}, tips)
            Assert.Contains("ライセンス未登録", frm.Text)
            Assert.True(File.Exists(DataFile("operatingenvironment.xml")))
        End Using
    End Sub
End Class
