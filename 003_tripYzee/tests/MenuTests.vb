Public Class MenuTests

    Private Shared Sub MakeSkin(ByVal name As String, ByVal size As Integer)
        Dim dir As String = IO.Path.Combine(TestGame.Folder, "skins", name)
        IO.Directory.CreateDirectory(dir)
        For Each n As Integer In {1, 2, 3, 4, 5, 6, 11, 12, 13, 14, 15, 16}
            Using bmp As New Bitmap(size, size)
                bmp.Save(IO.Path.Combine(dir, "dice" & n & ".gif"), Imaging.ImageFormat.Gif)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub OptionsAreSavedAndReadBackAtTheNextStart()
        MakeSkin("red", 40)
        Using frm As Main = TestGame.Open()
            TestGame.OnDialog(Of frmGridView)(Sub() frm.mnuOptions.PerformClick(),
                Sub(dlg)
                    Assert.Contains("\red", dlg.cboSkin.Items.Cast(Of String)())
                    dlg.txtP1N.Text = "Ann"
                    dlg.txtP2N.Text = "Bob"
                    dlg.SkinPath = "\red"
                    dlg.YBonus = True
                    dlg.btnNewGame.PerformClick()
                End Sub)
            Assert.Equal("Ann", frm.CPName)
        End Using
        Using frm As Main = TestGame.Open(keepFiles:=True)
            Assert.Equal("Ann", frm.P1Name)
            Assert.Equal("Bob", frm.P2Name)
            Assert.True(CBool(TestGame.GetField(frm, "BolYBonus")))
            TestGame.Roll(frm)
            Assert.Equal(40, frm.pbxD1.Image.Width)
        End Using
        ' A settings file that ends after the skin line keeps the names.
        IO.File.WriteAllText(IO.Path.Combine(TestGame.Folder, "opt"), "Cy,Di" & vbCrLf & "\red" & vbCrLf)
        Using frm As Main = TestGame.Open(keepFiles:=True)
            Assert.Equal("Cy", frm.P1Name)
        End Using
    End Sub

    <Fact>
    Public Sub OkKeepsTheGameAndNewGameAppliesPanelsAndPlayers()
        Using frm As Main = TestGame.Open()
            TestGame.RollAs(frm, 2, 2, 2, 5, 5)
            TestGame.Score(frm.txtS2)
            Sheet.SetOptions(frm, 3, 2, newGame:=False)
            Assert.Equal("6", frm.txtS2.Text)
            Assert.False(frm.pnlTripTotals.Visible)
            Sheet.SetOptions(frm, 3, 2)
            Assert.Equal("", frm.txtS2.Text)
            Assert.True(frm.pnlTripTotals.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ViewScoresShowsTheHighScores()
        IO.File.WriteAllText(IO.Path.Combine(TestGame.Folder, "hsco"), "Ann,120,Bob,300," & vbCrLf)
        Using frm As Main = TestGame.Open(keepFiles:=True)
            TestGame.OnDialog(Of frmScores)(Sub() frm.mnuViewScores.PerformClick(),
                Sub(dlg)
                    Assert.Equal("Ann", dlg.lblYName.Text)
                    Assert.Equal("120", dlg.lblYScore.Text)
                    Assert.Equal("Bob", dlg.lblTName.Text)
                    Assert.Equal("300", dlg.lblTScore.Text)
                    ' Without the trip scores the form ends a little below the Close button.
                    Assert.InRange(dlg.ClientSize.Height - dlg.btnClose.Bottom, 0, 30)
                    dlg.btnClose.PerformClick()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AboutOpensAndCloses()
        Using frm As Main = TestGame.Open()
            Dim shown As Boolean = False
            Dim corner As Integer
            TestGame.OnDialog(Of frmAbout)(Sub() frm.mnuAbout.PerformClick(),
                Sub(dlg)
                    shown = dlg.Visible
                    ' The border is painted on the paint event's own surface.
                    Using bmp As New Bitmap(dlg.Width, dlg.Height)
                        dlg.DrawToBitmap(bmp, New Rectangle(0, 0, dlg.Width, dlg.Height))
                        corner = bmp.GetPixel(0, 0).ToArgb()
                    End Using
                    dlg.btnClose.PerformClick()
                End Sub)
            Assert.True(shown)
            Assert.Equal(Color.Orange.ToArgb(), corner)
        End Using
    End Sub

End Class
