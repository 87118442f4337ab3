' Scores one column of a dice scoring sheet on the main form and arranges its panels for one or
' more players. Each row's GotFocus handler acts only when its conditions hold. It then snapshots
' arrScores into arrPrevious and scores the row from the five die fields through DiceTotal or
' ScoreYzee. Next it copies the column into a 16-slot array, asks ColumnTotal for the total and
' upper bonus, and passes the total to SetTripScores before moving focus away through
' AnimateBoxScore and calling ResetDice. Otherwise focus goes back to btnRoll. GameOver reads the
' finished totals, picks a winner and hands them to CompareHighScores.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks one of three layouts from intPlayers and TripPanels and places Panel1 at an unscaled x
    ''' of 88, 120 or 152, multiplied by the scale factor SF. The first If only sets a default
    ''' visibility for Panel5 that the branches below may override.
    ''' </summary>
    Private Sub ShowMultiPanels()
        If intPlayers > 1 Then
            Panel5.Visible = True
        Else
            Panel5.Visible = False
        End If

        If TripPanels > 1 Then
            Panel1.Enabled = True
            Panel5.Enabled = True
            Panel5.Visible = True
            Panel6.Visible = True
            ' With several trip panels the column starts furthest left so Panel6 and the trip
            ' totals fit. The label reads SubTotal because GameOver then takes the grand total
            ' from arrTripScores instead of the column box.
            xPanelLocation = 88 * SF
            Panel1.Location = New Point(xPanelLocation, 40 * SF)
            Panel5.Location = New Point(xPanelLocation + (32 * SF), 40 * SF)
            pnlTripTotals.Visible = True
            pnlTripLabels.Visible = True
            lblTotal.Text = "SubTotal"
        ElseIf TripPanels = 1 And intPlayers > 1 Then
            Panel6.Visible = False
            xPanelLocation = 120 * SF
            Panel1.Location = New Point(xPanelLocation, 40 * SF)
            Panel5.Location = New Point(xPanelLocation + (32 * SF), 40 * SF)
            pnlTripTotals.Visible = False
            pnlTripLabels.Visible = False
            lblTotal.Text = "Total"
        Else
            Panel1.Enabled = True
            Panel5.Visible = False
            Panel6.Visible = False
            xPanelLocation = 152 * SF
            Panel1.Location = New Point(xPanelLocation, 40 * SF)
            pnlTripTotals.Visible = False
            pnlTripLabels.Visible = False
            lblTotal.Text = "Total"
        End If
        ' Dividing by SF turns the pixel position back into unscaled units, because
        ' SetPicDiceLocation multiplies by SF itself.
        SetPicDiceLocation(CInt(xPanelLocation / SF))
    End Sub
    ''' <summary>
    ''' Puts the dice column 16 unscaled units left of Panel1, since 72 + (xloc - 88) equals xloc -
    ''' 16: xloc 88 gives 72, 120 gives 104 and 152 gives 136. The six boxes stack 16 units apart
    ''' from y 40 to 120.
    ''' </summary>
    Private Sub SetPicDiceLocation(ByVal xloc As Integer)
        PictureBox1.Location = New Point(((72 + (xloc - 88)) * SF), 40 * SF)
        PictureBox2.Location = New Point(((72 + (xloc - 88)) * SF), 56 * SF)
        PictureBox3.Location = New Point(((72 + (xloc - 88)) * SF), 72 * SF)
        PictureBox4.Location = New Point(((72 + (xloc - 88)) * SF), 88 * SF)
        PictureBox5.Location = New Point(((72 + (xloc - 88)) * SF), 104 * SF)
        PictureBox6.Location = New Point(((72 + (xloc - 88)) * SF), 120 * SF)

    End Sub

    ': DiceTotal - returns die total for specified die number
    Private Function DiceTotal(ByVal DieCount As Integer, _
                                 Optional ByVal FindVal As Boolean = False) _
                                  As Integer
        ' DieCount picks the category: 1 to 6 the upper rows, 7 three of a kind, 8 four of a kind,
        ' 9 full house, 10 small straight, 11 large straight, 12 five of a kind, 13 chance. The
        ' combination tests reuse DiceTotal(1..6) as counts, because a face i showing n times sums
        ' to n * i.
        Dim intTot As Integer = 0
        If DieCount < 7 Then 'ones thru sixes
            ' Example: dice 3, 3, 5, 3, 1 with DieCount 3 give 9, from three 3s.
            If intD1 = DieCount Then intTot += DieCount
            If intD2 = DieCount Then intTot += DieCount
            If intD3 = DieCount Then intTot += DieCount
            If intD4 = DieCount Then intTot += DieCount
            If intD5 = DieCount Then intTot += DieCount
        ElseIf DieCount = 7 Then 'three of a kine test
            Dim i As Integer
            For i = 1 To 6
                ' DiceTotal(i) >= 3 * i means at least three dice show i. The score is then the
                ' sum of all five dice, e.g. 4, 4, 4, 2, 6 gives 20.
                If DiceTotal(i, True) >= (3 * i) Then _
                    intTot = DieTotal()
            Next i
        ElseIf DieCount = 8 Then 'four of a kine test
            Dim i As Integer
            For i = 1 To 6
                If DiceTotal(i, True) >= (4 * i) Then _
                    intTot = DieTotal()
            Next i
        ElseIf DieCount = 9 Then 'full house test
            Dim j As Integer
            Dim i As Integer
            For j = 1 To 6
                ' Exactly 3 * j means face j shows exactly three times, and exactly 2 * i means
                ' another face shows exactly twice. Five of a kind sums to 5 * j, so it never
                ' passes as a natural full house.
                If DiceTotal(j, True) = 3 * j Then
                    For i = 1 To 6
                        If DiceTotal(i, True) = 2 * i Then _
                            intTot = 25
                    Next i
                End If
            Next j
            ' Without a natural full house, five of a kind still scores 25 when BolYWild is set.
            ' DiceTotal(12) returns 50 only when all five dice match.
            If intTot = 0 And BolYWild Then
                If DiceTotal(12) = 50 Then
                    intTot = 25
                End If
            End If
        ElseIf DieCount = 10 Then 'small straight
            ' Tries runs starting at faces 1, 2 and 3, each needing four consecutive faces. For
            ' dice 2, 3, 4, 5, 5, start 1 is skipped and start 2 finds 3, 4 and 5 in turn. intNext
            ' then passes intLast (5), and 30 is returned at once.
            For i As Integer = 1 To 3
                If DiceTotal(i, True) > 0 Then
                    Dim intNext As Integer = i + 1
                    Dim intLast As Integer = 3 + i
                    ' The For bounds are fixed when the loop starts, so j only counts passes.
                    ' intNext is the face actually checked and advances only on a hit, so after a
                    ' miss the remaining passes check the same missing face again.
                    For j As Integer = intNext To intLast
                        If DiceTotal(intNext, True) > 0 Then
                            intNext += 1
                            If intNext > intLast Then Return 30
                        Else
                            ' The wild 30 is reached here after a start face 1 to 3 was found
                            ' and a following face was missing. Five 4s, 5s or 6s never get to
                            ' this line; they get the wild 30 after the loop.
                            If BolYWild And DiceTotal(12) = 50 Then
                                intTot = 30
                            Else
                                intTot = 0
                            End If
                        End If

                    Next j
                End If
            Next i
            ' Runs after every start has been tried. When BolYWild is set and five of a kind is
            ' showing, it replaces whatever the loop left; a real straight has already returned.
            If BolYWild And DiceTotal(12) = 50 Then intTot = 30
        ElseIf DieCount = 11 Then 'large straight
            Dim blnNotStraight As Boolean = True
            ' Five different faces can only sum to 15 as 1 to 5, or to 20 as 2 to 6. A sum of 15
            ' or 20 with no repeated face is therefore a large straight.
            If (DieTotal() = 15 Or DieTotal() = 20) Then
                For i As Integer = 1 To 6
                    ' DiceTotal(i) > i means face i shows at least twice, which rules out a
                    ' straight. Five 3s also sum to 15 but fail here and fall to the wild test
                    ' below.
                    If DiceTotal(i, True) > i Then
                        blnNotStraight = False
                        Exit For
                    End If
                Next i
                If blnNotStraight = True Then
                    intTot = 40
                Else
                    If BolYWild And DiceTotal(12) = 50 Then
                        intTot = 40
                    Else
                        intTot = 0
                    End If
                End If
            ElseIf BolYWild And DiceTotal(12) = 50 Then
                ' Five of any other face, e.g. five 6s, score the wild 40 here.
                intTot = 40
            End If
        ElseIf DieCount = 12 Then 'five of a kine test
            Dim i As Integer
            For i = 1 To 6
                ' 5 * i is reached only when all five dice show i.
                If DiceTotal(i, True) = (5 * i) Then _
                    intTot = 50

            Next i
        ElseIf DieCount = 13 Then 'chance - total of all 5 dice
            intTot = DieTotal()
        End If
        ' A DieCount outside 1 to 13 matches no branch and returns 0.
        Return intTot
    End Function

    ''' <summary>
    ''' Sums the five die fields, giving 5 to 30 when each holds 1 to 6. It is used for three of a
    ''' kind, four of a kind, large straight and chance.
    ''' </summary>
    Private Function DieTotal() As Integer
        'add value of all 5 dice to get total
        Dim intTot As Integer
        intTot = intD1 + intD2 + intD3 + _
                 intD4 + intD5
        Return intTot
    End Function

    ''' <summary>
    ''' Totals a column laid out as indexes 0 to 5 for the upper rows, 6 for the upper bonus and 7
    ''' to 13 for the lower rows. Indexes 14 and 15 are not summed, and entries below zero are left
    ''' out. The array is passed by reference, so the bonus written into Array(6) reaches the
    ''' caller. The result is also kept in the form field intTotal.
    ''' </summary>
    Private Function ColumnTotal(ByVal Array() As Integer) As Integer
        'add the total of the Array to get the total for column
        Dim intTopTot As Integer = 0
        Dim intBTot As Integer
        Dim intDiceTot As Integer = 0
        Dim i As Integer
        For i = 0 To 5
            If Array(i) >= 0 Then intTopTot += Array(i)
        Next i
        ' Example: upper rows of 3, 6, 9, 12, 15 and 18 add to 63 and earn 35. With 100 in the
        ' lower rows, the total is 198.
        If intTopTot >= 63 Then
            intBTot = 35
            Array(6) = 35
        Else
            Array(6) = 0
        End If
        For i = 7 To 13
            If Array(i) >= 0 Then intDiceTot += Array(i)
        Next i
        intTotal = intTopTot + intBTot + intDiceTot
        Return intTotal
    End Function

    ''' <summary>
    ''' Sums indexes 0 to 6, the upper rows plus the bonus slot. It relies on ColumnTotal having
    ''' already written Array(6), which is why the handlers call it second.
    ''' </summary>
    Private Function ColumnTopTotal(ByVal Array() As Integer) As Integer
        'add the top total of the Array to get the total for column
        Dim intTopTot As Integer = 0
        For i As Integer = 0 To 6
            If Array(i) >= 0 Then intTopTot += Array(i)
        Next
        Return intTopTot
    End Function
    ''' <summary>
    ''' Chooses where totals come from by the label text that ShowMultiPanels sets. With Total it
    ''' reads the column total boxes; with SubTotal it reads the grand totals at
    ''' arrTripScores(player, 0). A second player is compared only when intPlayers is exactly 2.
    ''' </summary>
    Private Sub GameOver()
        Dim intTot As Integer
        If lblTotal.Text = "Total" Then
            intTot = CInt(txtSTo.Text)
        Else
            intTot = arrTripScores(1, 0)
        End If
        Dim ScoresText As String = P1Name + " = " + CStr(intTot)
        Dim GOText As String = "Game Over..."
        Dim PlayerName As String = P1Name
        Dim PlayerScore As Integer = intTot
        If intPlayers = 2 Then
            Dim intTot2 As Integer
            If lblTotal.Text = "Total" Then
                intTot2 = CInt(txtDBTo.Text)
            Else
                intTot2 = arrTripScores(2, 0)
            End If
            ScoresText += vbCrLf + P2Name + " = " + CStr(intTot2)
            If intTot > intTot2 Then
                GOText = P1Name + " WINS!!"
                PlayerScore = intTot
                PlayerName = P1Name
            ElseIf intTot2 > intTot Then
                GOText = P2Name + " WINS!!"
                PlayerScore = intTot2
                PlayerName = P2Name
            Else
                ' On a tie, PlayerName and PlayerScore keep player one's values, which equal the
                ' second score.
                GOText = "Players Tie!!"
            End If
        End If
        ' Rolling and undo are switched off before the result is passed on, so no further move can
        ' follow the final score.
        intRollCount = 3
        btnRoll.Enabled = False
        mnuUndo.Enabled = False
        CompareHighScores(ScoresText, GOText, PlayerScore, PlayerName)
    End Sub
    ''' <summary>
    ''' Reads every sibling TextBox of the given control into a 16-slot array, in the order of its
    ''' parent's Controls collection, with empty boxes read as 0. The exact type match skips
    ''' controls derived from TextBox. A seventeenth box would run past index 15, and non-numeric
    ''' text makes CInt throw.
    ''' </summary>
    Private Function FillBoxScore(ByVal TextBoxName As Control) As Array
        Dim TBx As Control
        Dim intScores(15) As Integer
        Dim intCount As Integer = 0
        For Each TBx In TextBoxName.Parent.Controls
            If TBx.GetType() Is GetType(TextBox) Then
                If CType(TBx, TextBox).Text = "" Then
                    intScores(intCount) = 0
                Else
                    intScores(intCount) = CInt(CType(TBx, TextBox).Text)
                End If
                intCount += 1
            End If
        Next
        Return intScores
    End Function

    Private Function GetDieNumber() As Integer
        ' Rnd returns at least 0 and below 1, so 6 * Rnd() lies below 6. Int drops the fraction to
        ' give 0 through 5, and adding 1 gives 1 to 6; e.g. 0.99 becomes 5.94, then 5, then 6.
        Return CInt(Int((6 * Rnd()) + 1))
    End Function
    ''' <summary>
    ''' Stores a weighted total for the player whose turn it is. Col 4 to 6 maps to column 1 to 3,
    ''' the total is multiplied by that column number, and index 0 is rebuilt as the sum of columns
    ''' 1 to 3. Example: Col 2 with a total of 150 stores 300. The handlers here pass 1 or 4, and
    ''' both land in column 1 with weight 1.
    ''' </summary>
    Private Sub SetTripScores(ByVal ColTot As Integer, ByVal Col As Integer)
        Dim intPlayer As Integer = intPlayerTurn
        Dim Colum As Integer
        If Col > 3 Then
            Colum = Col - 3
        Else
            Colum = Col
        End If
        Dim intSub As Integer = Colum * ColTot
        arrTripScores(intPlayer, Colum) = intSub
        arrTripScores(intPlayer, 0) = 0
        For intZ As Integer = 1 To 3
            arrTripScores(intPlayer, 0) += arrTripScores(intPlayer, intZ)
        Next
    End Sub

    ''' <summary>
    ''' Moves focus to TextBox1 and disables btnRoll. Taking focus off the score box lets its
    ''' GotFocus handler fire again the next time the box is entered.
    ''' </summary>
    Private Sub AnimateBoxScore(ByVal txtbox As System.Windows.Forms.TextBox, _
                                            ByVal fillcolor As Color)
        TextBox1.Focus()
        btnRoll.Enabled = False
    End Sub

    ''' <summary>
    ''' Scores the ones row. Like the other row handlers below, it acts only when the box is still
    ''' empty and intRollCount is above 0.
    ''' </summary>
    Private Sub txtS1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS1.GotFocus
        'One's ROW
        If txtS1.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            ' Column 4 of arrScores is used instead of column 1 when intPlayerTurn times
            ' TripPanels is 6, e.g. turn 2 with three panels.
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            ' The snapshot is taken before the row is written, so arrPrevious holds the sheet as
            ' it stood before this score.
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 0) = DiceTotal(1)
            txtS1.Text = CStr(arrScores(intPlayer, 0))
            ' The column is copied into a local array, so ColumnTotal's bonus write into slot 6
            ' lands in the copy and not in arrScores.
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            ' ColumnTotal has to run before txtSB and lblSTT are filled, because it sets
            ' intScores(6), which both of them read.
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            ' The total is parsed back from txtSTo, which holds the value ColumnTotal just
            ' returned.
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS1, TextBoxFillColor(txtS1.BackColor))

            txtS1.BackColor = TextBoxFillColor(txtS1.BackColor)
            ResetDice()
        Else
            ' A filled box, or intRollCount at 0, sends focus straight back to the roll button, so
            ' the click scores nothing.
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS2.GotFocus
        'TWO's ROW
        If txtS2.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 1) = DiceTotal(2)
            txtS2.Text = CStr(arrScores(intPlayer, 1))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS2, TextBoxFillColor(txtS2.BackColor))
            txtS2.BackColor = TextBoxFillColor(txtS2.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS3.GotFocus
        'THREE's ROW
        If txtS3.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 2) = DiceTotal(3)
            txtS3.Text = CStr(arrScores(intPlayer, 2))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS3, TextBoxFillColor(txtS3.BackColor))
            txtS3.BackColor = TextBoxFillColor(txtS3.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS4.GotFocus
        'FOUR's ROW
        If txtS4.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 3) = DiceTotal(4)
            txtS4.Text = CStr(arrScores(intPlayer, 3))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS4, TextBoxFillColor(txtS4.BackColor))
            txtS4.BackColor = TextBoxFillColor(txtS4.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS5.GotFocus
        'FIVE's ROW
        If txtS5.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 4) = DiceTotal(5)
            txtS5.Text = CStr(arrScores(intPlayer, 4))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS5, TextBoxFillColor(txtS5.BackColor))
            txtS5.BackColor = TextBoxFillColor(txtS5.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS6.GotFocus
        'SIX's ROW
        If txtS6.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 5) = DiceTotal(6)
            txtS6.Text = CStr(arrScores(intPlayer, 5))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            txtSB.Text = CStr(intScores(6))
            lblSTT.Text = CStr(ColumnTopTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS6, TextBoxFillColor(txtS6.BackColor))
            txtS6.BackColor = TextBoxFillColor(txtS6.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Lower rows skip the bonus and top-total displays, because they never change the upper sum.
    ''' Three of a kind is stored in slot 7.
    ''' </summary>
    Private Sub txtS3K_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS3K.GotFocus
        'THREE of a KIND ROW
        If txtS3K.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 7) = DiceTotal(7)
            txtS3K.Text = CStr(arrScores(intPlayer, 7))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS3K, TextBoxFillColor(txtS3K.BackColor))
            txtS3K.BackColor = TextBoxFillColor(txtS3K.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtS4K_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtS4K.GotFocus
        'FOUR of a KIND ROW
        If txtS4K.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 8) = DiceTotal(8)
            txtS4K.Text = CStr(arrScores(intPlayer, 8))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtS4K, TextBoxFillColor(txtS4K.BackColor))
            txtS4K.BackColor = TextBoxFillColor(txtS4K.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtSFH_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSFH.GotFocus
        'FULL HOUSE ROW
        If txtSFH.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 9) = DiceTotal(9)
            txtSFH.Text = CStr(arrScores(intPlayer, 9))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtSFH, TextBoxFillColor(txtSFH.BackColor))
            txtSFH.BackColor = TextBoxFillColor(txtSFH.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtSSS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSSS.GotFocus
        'SMALL STRAIGHT ROW
        If txtSSS.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 10) = DiceTotal(10)
            txtSSS.Text = CStr(arrScores(intPlayer, 10))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtSSS, TextBoxFillColor(txtSSS.BackColor))
            txtSSS.BackColor = TextBoxFillColor(txtSSS.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtSLS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSLS.GotFocus
        'LARGE STRAIGHT ROW
        If txtSLS.Text = "" And intRollCount > 0 Then
            Dim intPlayer As Integer = 1
            Dim intScores(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPlayer = 4
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intPlayer, 11) = DiceTotal(11)
            txtSLS.Text = CStr(arrScores(intPlayer, 11))
            For intZ As Integer = 0 To 15
                intScores(intZ) = arrScores(intPlayer, intZ)
            Next
            txtSTo.Text = CStr(ColumnTotal(intScores))
            SetTripScores(CInt(txtSTo.Text), intPlayer)
            AnimateBoxScore(txtSLS, TextBoxFillColor(txtSLS.BackColor))
            txtSLS.BackColor = TextBoxFillColor(txtSLS.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other rows, this handler does not test for an empty box. It refuses only when
    ''' slot 12 already holds a positive score and either TripPanels is 3 or BolYBonus is off. With
    ''' BolYBonus set and TripPanels not 3, a scored box is scored again.
    ''' </summary>
    Private Sub txtSYZ_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSYZ.GotFocus
        If intRollCount > 0 Then
            Dim intCol As Integer = 1
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 4
            End If
            If TripPanels = 3 And arrScores(intCol, 12) > 0 Then
                btnRoll.Focus()
            ElseIf Not (BolYBonus) And arrScores(intCol, 12) > 0 Then
                btnRoll.Focus()
            Else
                arrPrevious = GetCurrentValues(arrScores)
                ' ScoreYzee receives the box itself, and its return value replaces slot 12
                ' outright.
                arrScores(intCol, 12) = ScoreYzee(txtSYZ)
                txtSYZ.Text = CStr(arrScores(intCol, 12))
                For intRow As Integer = 0 To 15
                    intRowTotal(intRow) = arrScores(intCol, intRow)
                Next
                txtSTo.Text = CStr(ColumnTotal(intRowTotal))
                SetTripScores(CInt(txtSTo.Text), intCol)
                AnimateBoxScore(txtSYZ, TextBoxFillColor(txtSYZ.BackColor))
                txtSYZ.BackColor = TextBoxFillColor(txtSYZ.BackColor)
                ResetDice()
            End If
        Else
            btnRoll.Focus()
        End If
    End Sub

    Private Sub txtSCH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSCH.GotFocus
        If txtSCH.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 1
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 4
            End If
            arrPrevious = GetCurrentValues(arrScores)
            ' Chance scores the plain sum of the five dice, e.g. 2, 3, 5, 6, 6 gives 22.
            arrScores(intCol, 13) = DiceTotal(13, False)
            txtSCH.Text = CStr(arrScores(intCol, 13))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtSTo.Text = CStr(ColumnTotal(intRowTotal))
            SetTripScores(CInt(txtSTo.Text), intCol)
            AnimateBoxScore(txtSCH, TextBoxFillColor(txtSCH.BackColor))
            txtSCH.BackColor = TextBoxFillColor(txtSCH.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

End Class
