<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub StartOpensScoreSheetDiceAndMenu()
        Using frm As Main = TestGame.Open()
            Assert.Equal("Total", frm.lblTotal.Text)
            Assert.Equal("0", frm.txtSTo.Text)
            Assert.Equal("", frm.txtS1.Text)
            Assert.NotNull(frm.pbxD1.Image)
            Assert.Equal("DEFAULT", TestGame.GetField(frm, "skinPath"))
            Assert.True(frm.Controls.OfType(Of GradientFilledButton)().Any())
        End Using
    End Sub

End Class
