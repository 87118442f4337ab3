Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Upper-section handlers (txtDB1 to txtDB6, txtT1 to txtT3) pass the face value to DiceTotal,
    ''' which is one above the row index: row 0 uses 1 and row 5 uses 6. Row 6 is skipped because it
    ''' is shown as the bonus.
    ''' </summary>
    Private Sub txtDB1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB1.GotFocus
        ' The box is scored only while it is still blank and at least one roll has been made this
        ' turn. VB's And evaluates both sides, and both are plain reads here.
        If txtDB1.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            ' The product chooses column 5 over column 2. With 3 panels, player 2 gives 2*3 = 6
            ' and uses column 5, while player 1 gives 3 and stays in column 2. With 2 panels only
            ' turn 3 matches, and with 1 panel only turn 6.
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            ' The snapshot is taken before the new score is written, so arrPrevious reflects the
            ' grid as it stood before this box was filled.
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 0) = DiceTotal(1, False)
            txtDB1.Text = CStr(arrScores(intCol, 0))
            ' The loop copies the chosen column, rows 0 to 15, into the 16-slot intRowTotal
            ' (bounds 0 to 15), so the totals below see only that column.
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            ' The column total is refreshed before the bonus is read; both come from the same
            ' intRowTotal array.
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            ' Row 6 is read after ColumnTotal has run on the same array. Only upper-section
            ' handlers refresh the bonus and top-total displays.
            txtDBB.Text = CStr(intRowTotal(6))
            ' ColumnTopTotal receives the full 16-row copy, not just rows 0 to 5.
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            ' The same column index chosen above is passed on, so the shifted column is updated
            ' when the turn shift applies.
            SetTripScores(CInt(txtDBTo.Text), intCol)
            ' TextBoxFillColor is computed from the current BackColor for the animation and again
            ' for the assignment. The animation must run first, because assigning first would feed
            ' the already changed colour into the second call.
            AnimateBoxScore(txtDB1, TextBoxFillColor(txtDB1.BackColor))
            txtDB1.BackColor = TextBoxFillColor(txtDB1.BackColor)
            ' ResetDice comes last because it clears the dice and passes the turn through
            ' ChangeTurn, which changes intPlayerTurn. Everything above relies on the current
            ' player's column and dice.
            ResetDice()
        Else
            ' A filled box, or a box focused before any roll, sends focus back to btnRoll instead
            ' of scoring, so a used category cannot be changed by clicking it again.
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 1 of column 2 (or 5), scored with face 2.
    ''' </summary>
    Private Sub txtDB2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB2.GotFocus
        ' Same gate as the Ones box: a blank box and a roll made this turn, otherwise focus
        ' returns to btnRoll.
        If txtDB2.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' The score is stored in the grid first and the box shows the stored number, so the
            ' display and arrScores always agree.
            arrScores(intCol, 1) = DiceTotal(2, False)
            txtDB2.Text = CStr(arrScores(intCol, 1))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            txtDBB.Text = CStr(intRowTotal(6))
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            ' The total is read back from txtDBTo with CInt, so SetTripScores receives exactly the
            ' number just displayed.
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB2, TextBoxFillColor(txtDB2.BackColor))
            txtDB2.BackColor = TextBoxFillColor(txtDB2.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 2 of column 2 (or 5), scored with face 3.
    ''' </summary>
    Private Sub txtDB3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB3.GotFocus
        If txtDB3.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            ' Example: intPlayerTurn 2 with TripPanels 3 gives 6, so the threes score goes into
            ' arrScores(5, 2).
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 2) = DiceTotal(3, False)
            txtDB3.Text = CStr(arrScores(intCol, 2))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            txtDBB.Text = CStr(intRowTotal(6))
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            ' SetTripScores receives the same intCol the score was written to, so column 2 and
            ' column 5 totals are kept apart.
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB3, TextBoxFillColor(txtDB3.BackColor))
            txtDB3.BackColor = TextBoxFillColor(txtDB3.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 3 of column 2 (or 5), scored with face 4.
    ''' </summary>
    Private Sub txtdb4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdb4.GotFocus
        If txtdb4.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            ' The column test is repeated in every handler, and each must stay in step with the
            ' others, or one player's boxes would split across two columns.
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 3) = DiceTotal(4, False)
            txtdb4.Text = CStr(arrScores(intCol, 3))
            ' Copying every row, rather than only the upper six, lets ColumnTotal include the
            ' lower-section scores in txtDBTo.
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            txtDBB.Text = CStr(intRowTotal(6))
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtdb4, TextBoxFillColor(txtdb4.BackColor))
            txtdb4.BackColor = TextBoxFillColor(txtdb4.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 4 of column 2 (or 5), scored with face 5.
    ''' </summary>
    Private Sub txtDB5_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB5.GotFocus
        If txtDB5.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            ' With one player and one panel the product never reaches 6, so every score stays in
            ' column 2.
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 4) = DiceTotal(5, False)
            txtDB5.Text = CStr(arrScores(intCol, 4))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            txtDBB.Text = CStr(intRowTotal(6))
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            ' The shared txtDBTo box and the column's trip score are refreshed on every entry,
            ' whichever row was scored.
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB5, TextBoxFillColor(txtDB5.BackColor))
            txtDB5.BackColor = TextBoxFillColor(txtDB5.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 5 of column 2 (or 5), scored with face 6. This is the last row that updates txtDBB and
    ''' lblDTT.
    ''' </summary>
    Private Sub txtDB6_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB6.GotFocus
        If txtDB6.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 5 is the last face-based row. The next handler's row 7 skips row 6, which these
            ' handlers read but never write.
            arrScores(intCol, 5) = DiceTotal(6, False)
            txtDB6.Text = CStr(arrScores(intCol, 5))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            txtDBB.Text = CStr(intRowTotal(6))
            lblDTT.Text = CStr(ColumnTopTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB6, TextBoxFillColor(txtDB6.BackColor))
            txtDB6.BackColor = TextBoxFillColor(txtDB6.BackColor)
            ' Resetting after the display updates means the next player's sheet is drawn only
            ' after this column's totals are current.
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Lower-section handlers pass the row index itself to DiceTotal, so row 7 uses 7. They leave
    ''' txtDBB and lblDTT unchanged and refresh only the column total.
    ''' </summary>
    Private Sub txtDB3K_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB3K.GotFocus
        ' Lower-section boxes use the same blank-text and roll gate as the upper ones.
        If txtDB3K.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' The first argument is the row index 7 rather than a face value.
            arrScores(intCol, 7) = DiceTotal(7, False)
            txtDB3K.Text = CStr(arrScores(intCol, 7))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            ' Only txtDBTo changes here. txtDBB and lblDTT keep the values from the last
            ' upper-section entry.
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB3K, TextBoxFillColor(txtDB3K.BackColor))
            txtDB3K.BackColor = TextBoxFillColor(txtDB3K.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 8 of column 2 (or 5), with DiceTotal(8, False).
    ''' </summary>
    Private Sub txtDB4K_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDB4K.GotFocus
        If txtDB4K.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 8 gets DiceTotal(8, False). The stored value shown in the box is the one that
            ' counts toward the column total.
            arrScores(intCol, 8) = DiceTotal(8, False)
            txtDB4K.Text = CStr(arrScores(intCol, 8))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDB4K, TextBoxFillColor(txtDB4K.BackColor))
            txtDB4K.BackColor = TextBoxFillColor(txtDB4K.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 9 of column 2 (or 5), with DiceTotal(9, False).
    ''' </summary>
    Private Sub txtDBFH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBFH.GotFocus
        If txtDBFH.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 9 is scored through DiceTotal like the other lower rows. Whatever it returns,
            ' including 0, fills the box and locks it against later focus.
            arrScores(intCol, 9) = DiceTotal(9, False)
            txtDBFH.Text = CStr(arrScores(intCol, 9))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDBFH, TextBoxFillColor(txtDBFH.BackColor))
            txtDBFH.BackColor = TextBoxFillColor(txtDBFH.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 10 of column 2 (or 5), with DiceTotal(10, False).
    ''' </summary>
    Private Sub txtDBSS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBSS.GotFocus
        If txtDBSS.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 10 follows the same write, copy, total, animate and reset order as every other
            ' row.
            arrScores(intCol, 10) = DiceTotal(10, False)
            txtDBSS.Text = CStr(arrScores(intCol, 10))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDBSS, TextBoxFillColor(txtDBSS.BackColor))
            txtDBSS.BackColor = TextBoxFillColor(txtDBSS.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 11 of column 2 (or 5), with DiceTotal(11, False).
    ''' </summary>
    Private Sub txtDBLS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBLS.GotFocus
        If txtDBLS.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 11 uses index 11 both as the grid row and as the DiceTotal argument.
            arrScores(intCol, 11) = DiceTotal(11, False)
            txtDBLS.Text = CStr(arrScores(intCol, 11))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDBLS, TextBoxFillColor(txtDBLS.BackColor))
            txtDBLS.BackColor = TextBoxFillColor(txtDBLS.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same locking rule as txtSYZ, applied to row 12 of column 2 (or 5). Box text is ignored; only
    ''' the stored score, TripPanels and BolYBonus decide.
    ''' </summary>
    Private Sub txtDBYZ_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBYZ.GotFocus
        ' No blank-text test here, so a scored box can be focused again and rescored when the lock
        ' conditions below do not hold.
        If intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            ' A zero stored in row 12 does not lock the box under either condition.
            If TripPanels = 3 And arrScores(intCol, 12) > 0 Then
                btnRoll.Focus()
            ElseIf Not (BolYBonus) And arrScores(intCol, 12) > 0 Then
                btnRoll.Focus()
            Else
                ' The snapshot is taken only when the box is actually rescored, not when focus is
                ' refused.
                arrPrevious = GetCurrentValues(arrScores)
                ' ScoreYzee is given the text box itself, not a row or face number. Its return
                ' value becomes the stored row 12 score.
                arrScores(intCol, 12) = ScoreYzee(txtDBYZ)
                txtDBYZ.Text = CStr(arrScores(intCol, 12))
                For intRow As Integer = 0 To 15
                    intRowTotal(intRow) = arrScores(intCol, intRow)
                Next
                txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
                SetTripScores(CInt(txtDBTo.Text), intCol)
                AnimateBoxScore(txtDBYZ, TextBoxFillColor(txtDBYZ.BackColor))
                txtDBYZ.BackColor = TextBoxFillColor(txtDBYZ.BackColor)
                ' ResetDice runs only on the scoring path. A refused focus leaves the dice and the
                ' roll count as they were, so the player can keep rolling.
                ResetDice()
            End If
        Else
            ' Before any roll this turn the box cannot be scored at all, whatever it holds.
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Row 13 of column 2 (or 5), with the same empty-text and roll-count gate as txtSCH.
    ''' </summary>
    Private Sub txtDBCH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBCH.GotFocus
        If txtDBCH.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 2
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 5
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Row 13 is the last row any handler here writes. Rows 14 and 15 are only copied into
            ' intRowTotal for the totals.
            arrScores(intCol, 13) = DiceTotal(13, False)
            txtDBCH.Text = CStr(arrScores(intCol, 13))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtDBTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtDBTo.Text), intCol)
            AnimateBoxScore(txtDBCH, TextBoxFillColor(txtDBCH.BackColor))
            txtDBCH.BackColor = TextBoxFillColor(txtDBCH.BackColor)
            ' As in every other handler, the turn passes only after the score, the totals and the
            ' box colour are all updated.
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

End Class
