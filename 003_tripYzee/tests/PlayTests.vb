Public Class PlayTests

    <Fact>
    Public Sub RollGivesAtMostThreeRollsAndHeldDiceKeepTheirFaces()
        Using frm As Main = TestGame.Open()
            TestGame.Roll(frm)
            Dim held As Integer = CInt(TestGame.GetField(frm, "intD1"))
            TestGame.Click(frm.pbxD1)
            Assert.False(CBool(TestGame.GetField(frm, "bolRollD1")))
            For i As Integer = 1 To 5
                TestGame.Roll(frm)
                Assert.Equal(held, CInt(TestGame.GetField(frm, "intD1")))
            Next
            Assert.Equal(3, CInt(TestGame.GetField(frm, "intRollCount")))
            TestGame.Click(frm.pbxD1)
            Assert.True(CBool(TestGame.GetField(frm, "bolRollD1")))
        End Using
    End Sub

    <Fact>
    Public Sub ScoringABoxFillsItAndItsTotalThenStartsANewTurn()
        Using frm As Main = TestGame.Open()
            TestGame.RollAs(frm, 3, 3, 3, 5, 5)
            TestGame.Score(frm.txtSFH)
            Assert.Equal("25", frm.txtSFH.Text)
            Assert.Equal("25", frm.txtSTo.Text)
            Assert.Equal(0, CInt(TestGame.GetField(frm, "intRollCount")))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyRollOrAFilledBoxScoresNothing()
        Using frm As Main = TestGame.Open()
            TestGame.Score(frm.txtS1)
            Assert.Equal("", frm.txtS1.Text)
            TestGame.RollAs(frm, 1, 1, 2, 3, 4)
            TestGame.Score(frm.txtS1)
            TestGame.RollAs(frm, 1, 1, 1, 1, 4)
            TestGame.Score(frm.txtS1)
            Assert.Equal("2", frm.txtS1.Text)
            Assert.Equal(1, CInt(TestGame.GetField(frm, "intRollCount")))
        End Using
    End Sub

    <Fact>
    Public Sub UpperSectionOf63EarnsThe35Bonus()
        Using frm As Main = TestGame.Open()
            Dim boxes() As TextBox = Sheet.SColumn(frm)
            For face As Integer = 1 To 6
                TestGame.RollAs(frm, face, face, face, 2, 2)
                TestGame.Score(boxes(face - 1))
            Next
            ' 3 + 6 + 12 + 12 + 15 + 18: the twos row holds five twos' worth of 2s.
            Assert.Equal("35", frm.txtSB.Text)
            Assert.Equal("35", frm.lblSB.Text)
            Assert.Equal(CStr(3 + 10 + 9 + 12 + 15 + 18 + 35), frm.txtSTo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LowerCategoriesFollowTheDiceRules()
        Using frm As Main = TestGame.Open()
            Dim cases() As Tuple(Of TextBox, Integer(), String) = {
                Tuple.Create(frm.txtS3K, New Integer() {4, 4, 4, 2, 6}, "20"),
                Tuple.Create(frm.txtS4K, New Integer() {4, 4, 4, 2, 6}, "0"),
                Tuple.Create(frm.txtSSS, New Integer() {2, 3, 4, 5, 2}, "30"),
                Tuple.Create(frm.txtSLS, New Integer() {1, 2, 4, 4, 4}, "0"),
                Tuple.Create(frm.txtSYZ, New Integer() {6, 6, 6, 6, 6}, "50"),
                Tuple.Create(frm.txtSCH, New Integer() {1, 2, 3, 4, 6}, "16")}
            For Each c In cases
                TestGame.RollAs(frm, c.Item2)
                TestGame.Score(c.Item1)
                Assert.Equal(c.Item3, c.Item1.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub TwoPlayersTakeTurnsOnTheirOwnColumns()
        Using frm As Main = TestGame.Open()
            Sheet.SetOptions(frm, 1, 2)
            Assert.True(frm.Panel5.Visible)
            ' A new game starts with the highest player, whose turn passes on to player 1.
            Assert.Equal("Player 1", frm.CPName)
            TestGame.RollAs(frm, 6, 6, 6, 1, 1)
            TestGame.Score(frm.txtS6)
            Assert.Equal("Player 2", frm.CPName)
            TestGame.RollAs(frm, 5, 5, 1, 1, 1)
            TestGame.Score(frm.txtDB5)
            Assert.Equal("10", frm.txtDB5.Text)
            Assert.Equal("10", frm.lblDTo.Text)
            Assert.Equal("Player 1", frm.CPName)
            Assert.Equal("18", frm.txtS6.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TripleModeWeighsTheColumnsOneTwoAndThree()
        Using frm As Main = TestGame.Open()
            Sheet.SetOptions(frm, 3, 1)
            Assert.Equal("SubTotal", frm.lblTotal.Text)
            TestGame.RollAs(frm, 1, 2, 3, 4, 6)
            TestGame.Score(frm.txtSCH)
            TestGame.RollAs(frm, 1, 2, 3, 4, 6)
            TestGame.Score(frm.txtDBCH)
            TestGame.RollAs(frm, 1, 2, 3, 4, 6)
            TestGame.Score(frm.txtTCH)
            Assert.Equal("16", frm.lblDTo.Text)
            Assert.Equal("16", frm.lblTTo.Text)
            Assert.Equal("16", frm.lblSTotal.Text)
            Assert.Equal("32", frm.lblDBTotal.Text)
            Assert.Equal("48", frm.lblTTotal.Text)
            Assert.Equal("= 96", frm.lblTripTotal.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UndoTakesBackTheLastScore()
        Using frm As Main = TestGame.Open()
            Assert.False(frm.mnuUndo.Enabled)
            TestGame.RollAs(frm, 2, 2, 2, 5, 5)
            TestGame.Score(frm.txtS2)
            Assert.True(frm.mnuUndo.Enabled)
            frm.mnuUndo.PerformClick()
            Application.DoEvents()
            Assert.Equal("", frm.txtS2.Text)
            Assert.Equal("0", frm.txtSTo.Text)
            Assert.Equal(1, CInt(TestGame.GetField(frm, "intRollCount")))
            Assert.False(frm.mnuUndo.Enabled)
            TestGame.Score(frm.txtS5)
            Assert.Equal("10", frm.txtS5.Text)
        End Using
    End Sub

    <Fact>
    Public Sub NewGameFromTheMenuClearsTheSheet()
        Using frm As Main = TestGame.Open()
            TestGame.RollAs(frm, 2, 2, 2, 5, 5)
            TestGame.Score(frm.txtS2)
            frm.mnuNew.PerformClick()
            Application.DoEvents()
            Assert.Equal("", frm.txtS2.Text)
            Assert.Equal("0", frm.txtSTo.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesTheGameAndTheNextStartResumesIt()
        Using frm As Main = TestGame.Open()
            TestGame.RollAs(frm, 2, 2, 2, 5, 5)
            TestGame.Score(frm.txtS5)
            frm.mnuExit.PerformClick()
            Application.DoEvents()
            Assert.True(IO.File.Exists(IO.Path.Combine(TestGame.Folder, "sav0")))
        End Using
        Using frm As Main = TestGame.Open(keepFiles:=True)
            Assert.Equal("10", frm.txtS5.Text)
            Assert.Equal("10", frm.txtSTo.Text)
            Assert.False(frm.mnuUndo.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AResumedThreePanelGameEndsWhenTheLastPlayerFillsHisSheet()
        Using frm As Main = TestGame.Open()
            Sheet.SetOptions(frm, 3, 2)
            Dim boxes() As TextBox = Sheet.SColumn(frm).Concat(Sheet.DBColumn(frm)).Concat(Sheet.TColumn(frm)).ToArray()
            ' Player 1 fills his whole sheet; player 2 leaves his last box for after the restart.
            For k As Integer = 0 To boxes.Length - 1
                TestGame.RollAs(frm, 6, 6, 6, 5, 5)
                TestGame.Score(boxes(k))
                If k < boxes.Length - 1 Then
                    TestGame.RollAs(frm, 1, 1, 1, 2, 2)
                    TestGame.Score(boxes(k))
                End If
            Next
            frm.mnuExit.PerformClick()
            Application.DoEvents()
        End Using
        Using frm As Main = TestGame.Open(keepFiles:=True)
            Assert.Equal(2, TestGame.GetField(frm, "intPlayerTurn"))
            TestGame.RollAs(frm, 1, 1, 1, 2, 2)
            TestGame.Score(frm.txtTCH)
            Assert.True(frm.pnlMsg.Visible)
            Assert.Equal("Player 1 WINS!!", frm.lblMsgTitle.Text)
            ' The triple-panel record is the file's second name and score.
            Assert.Equal("Player 1", IO.File.ReadAllText(IO.Path.Combine(TestGame.Folder, "hsco")).Split(","c)(2))
        End Using
    End Sub

    <Fact>
    Public Sub YzeeBonusAddsAHundredAndYzeeWildFillsTheFullHouseAndTheStraights()
        Using frm As Main = TestGame.Open()
            TestGame.OnDialog(Of frmGridView)(Sub() frm.mnuOptions.PerformClick(),
                Sub(dlg)
                    dlg.YBonus = True
                    dlg.YWild = True
                    dlg.btnNewGame.PerformClick()
                End Sub)
            TestGame.RollAs(frm, 4, 4, 4, 4, 4)
            TestGame.Score(frm.txtSYZ)
            TestGame.RollAs(frm, 4, 4, 4, 4, 4)
            TestGame.Score(frm.txtSYZ)
            Assert.Equal("150", frm.txtSYZ.Text)
            TestGame.RollAs(frm, 4, 4, 4, 4, 4)
            TestGame.Score(frm.txtSFH)
            Assert.Equal("25", frm.txtSFH.Text)
            TestGame.RollAs(frm, 5, 5, 5, 5, 5)
            TestGame.Score(frm.txtSSS)
            Assert.Equal("30", frm.txtSSS.Text)
            TestGame.RollAs(frm, 6, 6, 6, 6, 6)
            TestGame.Score(frm.txtSLS)
            Assert.Equal("40", frm.txtSLS.Text)
        End Using
    End Sub

End Class
