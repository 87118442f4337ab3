' Runs the main window of a dice-scoring game and keeps its display, files and undo snapshots in
' line with the form's shared fields. Scores live in arrScores, with one row of 16 values per
' player panel. PopulateForm copies the current player's rows into the scorecard textboxes and
' computes weighted totals. Before a roll is undone, GetCurrentValues takes a snapshot whose row 0
' holds game state; WriteToFile and ReadSaveFile store the same nine-field header plus the score
' rows as comma-separated text. SetSettings stores names, skin and flags in a four-line options
' file, and PictureButton is a control that paints one of two images.
Option Explicit
Option Strict


Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the dice and the scorecard for the player whose turn it is, and recomputes
    ''' arrTripScores(player, 1..3) along with their sum in column 0 when three panels are in play.
    ''' </summary>
    Private Sub PopulateForm()

        ' Holds one score row; indices 0 to 15 match the second dimension of arrScores.
        Dim intValuesIn(15) As Integer 'temp array used to receive values to populate
        Dim i As Integer  'counter
        Dim J As Integer  'counter
        Dim FirstP As Integer
        Dim rowoffset As Integer
        Dim lastrow As Integer

        'Set media controls to refresh images if rolling
        If intRollCount > 0 Then
            ' Dice pictures are offset by 10, so a die showing 4 loads picture 14. Dice are only
            ' redrawn once at least one roll has been made this turn.
            Me.pbxD1.Image = GetPicture(10 + intD1)
            Me.pbxD2.Image = GetPicture(10 + intD2)
            Me.pbxD3.Image = GetPicture(10 + intD3)
            Me.pbxD4.Image = GetPicture(10 + intD4)
            Me.pbxD5.Image = GetPicture(10 + intD5)
        End If

        'gen row settings based on # players and # panels
        If TripPanels = 3 Then
            ' With three panels, only the current player's three rows are visited: turn 1 gives
            ' rows 3-2 to 3 (1..3), and turn 2 gives rows 6-2 to 6 (4..6).
            rowoffset = 2
            FirstP = intPlayerTurn
            lastrow = intPlayerTurn
        Else
            ' Otherwise the loop runs from TripPanels to intPlayers*TripPanels, so one panel with
            ' two players visits rows 1 and 2.
            rowoffset = 0
            FirstP = 1
            lastrow = intPlayers
        End If

        For i = FirstP * TripPanels - rowoffset To lastrow * TripPanels

            For J = 0 To 15
                intValuesIn(J) = arrScores(i, J)
            Next J

            ' For player 1, row 1 fills the single column, row 2 the double column and row 3 the
            ' triple column. Elements 6 and the column's top total go to the column's extra boxes.
            If intPlayerTurn = 1 Then
                Select Case i
                    Case 1
                        SetFormValues(Me.txtS1, c1Color, intValuesIn)
                        arrTripScores(intPlayerTurn, 1) = ColumnTotal(intValuesIn)
                        Me.txtSTo.Text = CStr(arrTripScores(intPlayerTurn, 1))
                        Me.lblSTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtSB.Text = CStr(intValuesIn(6))
                    Case 2
                        SetFormValues(Me.txtDB1, c2Color, intValuesIn)
                        ' The stored value carries the column's weight, while the textbox shows
                        ' the unweighted total: a column total of 37 stores 74 and shows 74/2 =
                        ' 37.
                        arrTripScores(intPlayerTurn, 2) = ColumnTotal(intValuesIn) * 2
                        Me.txtDBTo.Text = CStr((arrTripScores(intPlayerTurn, 2) / 2))
                        Me.lblDTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtDBB.Text = CStr(intValuesIn(6))
                    Case 3
                        SetFormValues(Me.txtT1, C3Color, intValuesIn)
                        arrTripScores(intPlayerTurn, 3) = ColumnTotal(intValuesIn) * 3
                        Me.txtTTo.Text = CStr((arrTripScores(intPlayerTurn, 3) / 3))
                        Me.lblTTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtTB.Text = CStr(intValuesIn(6))
                End Select
            ElseIf intPlayerTurn = 2 Then
                ' For player 2, rows 4, 5 and 6 map to the single, double and triple columns. Row
                ' 2 also lands in the double-column controls, without weighting and without
                ' updating arrTripScores.
                Select Case i
                    Case 2
                        SetFormValues(Me.txtDB1, c2Color, intValuesIn)
                        Me.txtDBTo.Text = CStr(ColumnTotal(intValuesIn))
                        Me.lblDTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtDBB.Text = CStr(intValuesIn(6))
                    Case 4
                        SetFormValues(Me.txtS1, c1Color, intValuesIn)
                        arrTripScores(intPlayerTurn, 1) = ColumnTotal(intValuesIn)
                        Me.txtSTo.Text = CStr(arrTripScores(intPlayerTurn, 1))
                        Me.lblSTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtSB.Text = CStr(intValuesIn(6))
                    Case 5
                        SetFormValues(Me.txtDB1, c2Color, intValuesIn)
                        arrTripScores(intPlayerTurn, 2) = ColumnTotal(intValuesIn) * 2
                        Me.txtDBTo.Text = CStr((arrTripScores(intPlayerTurn, 2) / 2))
                        Me.lblDTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtDBB.Text = CStr(intValuesIn(6))
                    Case 6
                        SetFormValues(Me.txtT1, C3Color, intValuesIn)
                        arrTripScores(intPlayerTurn, 3) = ColumnTotal(intValuesIn) * 3
                        Me.txtTTo.Text = CStr((arrTripScores(intPlayerTurn, 3) / 3))
                        Me.lblTTT.Text = CStr(ColumnTopTotal(intValuesIn))
                        Me.txtTB.Text = CStr(intValuesIn(6))
                End Select
            End If
        Next i

        ' The three labels show the weighted column scores. Their sum becomes the player's trip
        ' total in arrTripScores(player, 0).
        If TripPanels = 3 Then
            Me.lblSTotal.Text = CStr(arrTripScores(intPlayerTurn, 1))
            Me.lblDBTotal.Text = CStr(arrTripScores(intPlayerTurn, 2))
            Me.lblTTotal.Text = CStr(arrTripScores(intPlayerTurn, 3))
            ' The total is parsed back from the label text, so those labels must hold integer text
            ' at this point.
            arrTripScores(intPlayerTurn, 0) = CInt(Me.lblSTotal.Text) + CInt(Me.lblDBTotal.Text) + CInt(Me.lblTTotal.Text)
            Me.lblTripTotal.Text = "= " & CStr(arrTripScores(intPlayerTurn, 0))
        End If

    End Sub

    ''' <summary>
    ''' Copies rows 0 through Panel of the given array into arrScores, 16 values per row. The source
    ''' must have at least Panel+1 rows.
    ''' </summary>
    Private Sub SetArrayScores(ByVal ValArray(,) As Integer)

        Dim intpan As Integer
        Dim intScore As Integer

        For intpan = 0 To Panel
            For intScore = 0 To 15
                arrScores(intpan, intScore) = ValArray(intpan, intScore)
            Next intScore
        Next intpan

    End Sub

    ''' <summary>
    ''' Fills every TextBox that shares a parent with the given control, using Values in reverse
    ''' order. Negative values mean an empty cell: the box is blanked and keeps the plain colour,
    ''' while filled cells get a darker shade.
    ''' </summary>
    Private Sub SetFormValues(ByVal textboxname As Control, ByVal clrback As System.Drawing.Color, ByVal Values() As Integer)

        Dim intRowPos As Integer
        Dim ct As Control
        intRowPos = 14

        ' The first TextBox in the parent's Controls order gets Values(14), the next gets 13, and
        ' so on. The parent must hold at most 15 TextBoxes, or the index falls below 0.
        For Each ct In textboxname.Parent.Controls

            If ct.GetType Is GetType(TextBox) Then

                If Values(intRowPos) >= 0 Then
                    CType(ct, TextBox).Text = CStr(Values(intRowPos))
                    ' Green and blue drop by 30, so both must be at least 30 in clrback, or
                    ' Color.FromArgb rejects the negative component.
                    CType(ct, TextBox).BackColor = System.Drawing.Color.FromArgb(clrback.R, clrback.G - 30, clrback.B - 30)
                Else
                    CType(ct, TextBox).Text = ""
                    CType(ct, TextBox).BackColor = clrback
                End If

                intRowPos = intRowPos - 1

            End If
        Next ct

    End Sub

    ''' <summary>
    ''' Builds an undo snapshot with rows 1 to TripPanels*intPlayers copied from arrValues and row 0
    ''' holding game state. Three panels and two players give rows 0..6.
    ''' </summary>
    Private Function GetCurrentValues(ByVal arrValues(,) As Integer) As System.Array

        'create array and store the current panel's scores
        Dim arrX(TripPanels * intPlayers, 15) As Integer
        Dim intP1Start As Integer
        Dim intP2End As Integer
        Dim i As Integer
        Dim j As Integer

        intP2End = TripPanels * intPlayers
        intP1Start = 1

        'loop through each player's score column to save
        For i = intP1Start To intP2End
            For j = 0 To 15
                arrX(i, j) = arrValues(i, j)
            Next j
        Next i

        ' A snapshot now exists, so Undo is enabled. Row 0 then stores players, turn, roll count,
        ' panels and the five dice in columns 0 to 8; columns 9 to 15 stay 0.
        Me.mnuUndo.Enabled = True

        'save above looped data to array
        arrX(0, 0) = intPlayers
        arrX(0, 1) = intPlayerTurn
        arrX(0, 2) = intRollCount
        arrX(0, 3) = TripPanels
        arrX(0, 4) = intD1
        arrX(0, 5) = intD2
        arrX(0, 6) = intD3
        arrX(0, 7) = intD4
        arrX(0, 8) = intD5

        GetCurrentValues = arrX

    End Function

    ''' <summary>
    ''' Only the key "Player1Scores" writes anything, sending arrScores to SaveFile; any other key
    ''' does nothing.
    ''' </summary>
    Private Sub SaveGame(ByVal FileToSave As String)

        Select Case FileToSave

            Case "Player1Scores"
                WriteToFile(Me.SaveFile, Me.arrScores)

        End Select

    End Sub

    ''' <summary>
    ''' Replaces the file with a header line of nine values, in the same order as snapshot row 0,
    ''' followed by rows 1 to Panel of Me.arrScores.
    ''' </summary>
    Private Sub WriteToFile(ByVal FileName As String, ByVal arrVals(,) As Integer)

        If IO.File.Exists(FileName) Then
            IO.File.Delete(FileName)
        End If


        Dim intPanel As Integer
        Dim i As Integer
        Dim strLine As String
        Dim file As IO.StreamWriter

        'assemble first line (game settings and dice values)
        strLine = CStr(Me.intPlayers) & "," & CStr(Me.intPlayerTurn) & "," & CStr(Me.intRollCount) & "," & _
            CStr(Me.TripPanels) & "," & CStr(Me.intD1) & "," & CStr(Me.intD2) & "," & CStr(Me.intD3) & "," & _
            CStr(Me.intD4) & "," & CStr(Me.intD5)
        ' The old file was deleted just above, so AppendText starts a fresh file.
        file = IO.File.AppendText(FileName)
        file.WriteLine(strLine)

        'assemble remaining lines (score array info)
        For intPanel = 1 To Me.Panel
            strLine = ""
            For i = 0 To 15
                ' Every value, including the last, is followed by a comma. A row splits into 17
                ' pieces with an empty last one, and ReadSaveFile skips that piece.
                strLine = strLine & CStr(Me.arrScores(intPanel, i)) & ","
            Next i
            file.WriteLine(strLine)
        Next intPanel

        'flush file and close
        file.Flush()
        file.Close()

    End Sub

    ''' <summary>
    ''' Loads a save into arrSaved, with the header in row 0 and the score rows after it, and
    ''' returns True. It returns False when the file is absent or the header does not have exactly
    ''' nine fields; a bad file is also deleted.
    ''' </summary>
    Private Function ReadSaveFile(ByVal FilePath As String) As Boolean

        If IO.File.Exists(FilePath) Then

            Dim intX As Integer
            Dim intY As Integer
            Dim strIn As String
            Dim strIn2() As String
            Dim file As IO.StreamReader

            file = New IO.StreamReader(FilePath)

            'read first line which contains defaults information
            strIn = file.ReadLine
            strIn2 = Split(strIn, ",")
            ' Players, turn, roll count and panels are set on the form before the length check, so
            ' they change even when the file is then rejected.
            Me.intPlayers = CInt(strIn2(0))
            Me.intPlayerTurn = CInt(strIn2(1))
            Me.intRollCount = CInt(strIn2(2))
            Me.TripPanels = CInt(strIn2(3))

            'verify integrity of save file
            If strIn2.Length <> 9 Then
                ' The reader is closed before the delete, because the open stream would keep the
                ' file locked.
                file.Close()
                IO.File.Delete(FilePath)
                Return False
            End If

            'set array equal to the number of rows and columns in the file
            ReDim arrSaved(Me.TripPanels * Me.intPlayers, 15)

            ' The dice values are kept only in arrSaved row 0, columns 4 to 8; they are not
            ' assigned to intD1..intD5 here.
            For intX = 0 To strIn2.Length - 1
                arrSaved(0, intX) = CInt(strIn2(intX))
            Next intX

            'read remaining lines which contain the score array
            For intX = 1 To Me.TripPanels * Me.intPlayers
                strIn = file.ReadLine
                strIn2 = Split(strIn, ",")
                ' Stops at Length-2 to skip the empty piece after the trailing comma: 17 pieces
                ' give indices 0 to 15.
                For intY = 0 To strIn2.Length - 2
                    arrSaved(intX, intY) = CInt(strIn2(intY))
                Next intY
            Next intX

            'close file
            file.Close()

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Rewrites the high-score file as one line, with each entry followed by a comma.
    ''' </summary>
    Private Sub WriteHighScores(ByVal FileName As String, ByVal Score() As String)

        If IO.File.Exists(FileName) Then
            IO.File.Delete(FileName)
        End If

        Dim i As Integer
        Dim file As IO.StreamWriter
        Dim strLine As String

        'assemble line (highscores)
        file = IO.File.AppendText(FileName)
        For i = 0 To Score.Length - 1
            ' strLine starts as Nothing, which the & operator treats as an empty string.
            strLine = strLine & Score(i) & ","
        Next i
        file.WriteLine(strLine)

        'flush file and close
        file.Flush()
        file.Close()

    End Sub

    ''' <summary>
    ''' Any argument left out falls back to the defaults shown, so a bare call resets names, skin
    ''' and both flags.
    ''' </summary>
    Private Sub SetDefaults(Optional ByVal Player1 As String = "Player 1", Optional ByVal Player2 As String = "Player 2", _
        Optional ByVal Skin As String = "", Optional ByVal YBonus As Boolean = False, Optional ByVal YWild As Boolean = False)

        Me.P1Name = Player1
        Me.P2Name = Player2
        Me.skinPath = Skin
        ' TripPanels always returns to one panel here, including when settings are read from the
        ' options file.
        Me.TripPanels = 1
        BolYBonus = YBonus
        BolYWild = YWild

    End Sub

    ''' <summary>
    ''' "Write" saves the options file and "Read" loads it through SetDefaults; both return success.
    ''' Any other argument returns the Boolean default, False.
    ''' </summary>
    Private Function SetSettings(ByVal WriteRead As String) As Boolean

        If WriteRead = "Write" Then

            'if file exists, delete it so it is viewing the current data
            If IO.File.Exists(OptFile) Then
                IO.File.Delete(OptFile)
            End If

            Dim strLine1 As String
            Dim strLine2 As String
            Dim file As IO.StreamWriter

            'assemble lines
            strLine1 = Me.P1Name & "," & Me.P2Name
            strLine2 = CStr(Me.BolYBonus) & "," & CStr(Me.BolYWild)

            'write records
            Try
                ' The file has four lines: names joined by a comma, the skin path, the two flags
                ' as True/False text, then "END".
                file = IO.File.AppendText(OptFile)
                file.WriteLine(strLine1)
                file.WriteLine(skinPath)
                file.WriteLine(strLine2)
                file.WriteLine("END")

                'flush file and close
                file.Flush()
                file.Close()
            Catch ex As Exception
                ' Any failure while writing reports False; the file may then be missing or partly
                ' written.
                Return False
            End Try
            Return True

        ElseIf WriteRead = "Read" Then

            'if file exists, read it and populate settings
            If IO.File.Exists(OptFile) Then

                Dim strLine1 As String
                Dim strLine2() As String
                Dim file As IO.StreamReader
                Dim strPath As String
                Dim strIn2() As String

                ' Reads the lines in the same order the Write branch writes them.
                file = New IO.StreamReader(OptFile)

                'read first line which contains name data
                strLine1 = file.ReadLine()
                strLine2 = Split(strLine1, ",")

                'verify integrity of save file
                If strLine2.Length <> 2 Then
                    ' The first line must split into exactly two names; otherwise the file is
                    ' deleted and defaults stay untouched.
                    file.Close()
                    IO.File.Delete(OptFile)
                    Return False
                End If

                'Read in skin data and verify integrity
                strPath = file.ReadLine()
                Try
                    ' A skin path is kept only if it starts with a backslash. An empty line or the
                    ' end of the file throws on strPath(0) and also falls back to "DEFAULT".
                    If CStr(strPath(0)) <> "\" Then
                        strPath = "DEFAULT"
                    End If
                Catch ex As Exception
                    strPath = "DEFAULT"
                End Try

                'Read in opt data and verify integrity
                Try
                    strLine1 = file.ReadLine()
                    ' If "END" comes where the flags line belongs, both flags read as False.
                    If strLine1 = "END" Then strLine1 = "False,False"
                    strIn2 = Split(strLine1, ",")
                    ' A short or non-boolean flags line throws here and is handled below.
                    strIn2 = New String() {CStr(CBool(strIn2(0))), CStr(CBool(strIn2(1)))}
                Catch ex As Exception
                    ' A missing, short or non-Boolean flags line keeps the current BolYBonus and
                    ' BolYWild values.
                    ReDim strIn2(1)
                    strIn2(0) = CStr(Me.BolYBonus)
                    strIn2(1) = CStr(Me.BolYWild)
                End Try

                'copy data to manipulate or pass
                SetDefaults(strLine2(0), strLine2(1), strPath, CBool(strIn2(0)), CBool(strIn2(1)))

                'close file
                file.Close()

                Return True

            Else

                Return False

            End If

        End If

    End Function

    ''' <summary>
    ''' Compares a final total with the stored best for the current panel mode, saves a new record
    ''' if it wins, and shows the result message.
    ''' </summary>
    Private Sub CompareHighScores(ByVal strScore As String, ByVal strTitle As String, ByVal Total As Integer, ByVal Name As String)

        Dim arrHSS() As String

        Dim FileDisplay As New frmScores
        Dim isHS As Boolean = False

        'Grab the highscore values and compare with displayed score
        arrHSS = FileDisplay.ReadHiScores("Y")

        'If a single panel, compare to the single panel highscore
        If TripPanels = 1 Then
            ' Index 1 holds the single-panel best score and index 0 its name. Only a strictly
            ' higher total wins, so a tie keeps the old holder.
            If Total > CInt(arrHSS(1)) Then
                arrHSS(1) = CStr(Total)
                arrHSS(0) = Name
                isHS = True
            End If
        Else        'compare to the triple panel highscore
            ' Indices 2 and 3 hold the triple-panel name and score. Any other TripPanels value
            ' records nothing.
            If TripPanels = 3 Then
                If Total > CInt(arrHSS(3)) Then
                    arrHSS(3) = CStr(Total)
                    arrHSS(2) = Name
                    isHS = True
                End If
            End If
        End If

        'Write the new highscore data to the highscore(.txt) file
        If isHS Then
            ' The whole array is written back, so the record for the other mode is kept.
            WriteHighScores(Me.HSFile, arrHSS)
            strScore = strScore & vbNewLine & vbNewLine & "NEW HIGH SCORE!" & vbNewLine & Name
        End If

        ShowMsg(strScore, strTitle)
        FileDisplay.Dispose()

    End Sub

#Region "Menu Item Handlers"

    ''' <summary>
    ''' Rerolls the dice whose bolRoll flags are set and counts the roll.
    ''' </summary>
    Private Sub btnRoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoll.Click

        ' Rolls are capped at three per turn; later clicks do nothing. Undo is turned off because
        ' a roll moves play past the last snapshot.
        If intRollCount < 3 Then

            'Disable  menu item
            mnuUndo.Enabled = False

            'Animate Dice
            AnimateDice()

            'Get New Values for the Dice
            If bolRollD1 Then
                ' Each die rolls only when its flag is set, so held dice keep both their value and
                ' their picture.
                intD1 = GetDieNumber()
                pbxD1.Image = GetPicture(10 + intD1)
            End If
            If bolRollD2 Then
                intD2 = GetDieNumber()
                pbxD2.Image = GetPicture(10 + intD2)
            End If
            If bolRollD3 Then
                intD3 = GetDieNumber()
                pbxD3.Image = GetPicture(10 + intD3)
            End If
            If bolRollD4 Then
                intD4 = GetDieNumber()
                pbxD4.Image = GetPicture(10 + intD4)
            End If
            If bolRollD5 Then
                intD5 = GetDieNumber()
                pbxD5.Image = GetPicture(10 + intD5)
            End If

            ' DrawRolls receives the new count, 1 to 3.
            intRollCount = intRollCount + 1
            DrawRolls(intRollCount)

        End If

    End Sub

    Private Sub mnuNew_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click

        Call NewGame()

    End Sub

    ''' <summary>
    ''' Opens the options dialog with the current settings and applies the results when it closes.
    ''' </summary>
    Private Sub mnuOptions_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click

        Dim optSettings As New frmGridView
        Dim bolRefresh As Boolean

        'Populate form with the current settings
        With optSettings
            .txtP1N.Text = Me.P1Name
            .txtP2N.Text = Me.P2Name
            .appPath = Me.fullappPath
            .SkinPath = Me.skinPath
            .TripCount = Me.TripPanels
            .Players = Me.intPlayers
            .YBonus = Me.BolYBonus
            .YWild = Me.BolYWild
        End With

        bolRefresh = False

        optSettings.ShowDialog()        'show form

        ' Names and skin always take the dialog's values, even when no new game is started.
        Me.P1Name = Trim(optSettings.txtP1N.Text)
        Me.P2Name = Trim(optSettings.txtP2N.Text)
        Me.skinPath = Trim(optSettings.SkinPath)

        ' Panels, player count and both flags change only along with a restart, so a game in
        ' progress never switches rules midway.
        If optSettings.Newgame Then     'if newgame option is true, restart the game parameters
            Me.TripPanels = optSettings.TripCount
            Me.intPlayers = CInt(optSettings.Players)
            Me.BolYWild = optSettings.YWild
            Me.BolYBonus = optSettings.YBonus
            NewGame()
        End If

        'define CPName as the name of the player whose turn it is
        If intPlayerTurn = 1 Then
            Me.CPName = Me.P1Name
        Else
            Me.CPName = Me.P2Name
        End If

        ' Settings are written to the options file every time the dialog closes.
        SetSettings("Write")
        optSettings.Dispose()

    End Sub

    ''' <summary>
    ''' Restores the last snapshot, redraws the roll count and returns play to the restored turn.
    ''' </summary>
    Private Sub mnuUndo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click

        'Set array equal to the last saved version of the game
        SetPrevious(arrPrevious)
        DrawRolls(intRollCount)
        ' Only one level of undo is kept; it becomes available again when GetCurrentValues takes a
        ' new snapshot.
        mnuUndo.Enabled = False

        'Restore game to the players turn (or trip) that was undone
        Call GoToTurn()

    End Sub

    Private Sub mnuExit_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        'Save the game when the user clicks "exit"
        SaveGame("Player1Scores")
        ' The game is saved before the window closes.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shows the score form. Only a two-player, three-panel game passes each player's weighted
    ''' single, double and triple scores from arrTripScores.
    ''' </summary>
    Private Sub mnuViewScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewScores.Click

        Dim FRM As New frmScores

        'Populate form with Trip information if two player game
        If intPlayers = 2 And TripPanels = 3 Then
            ' arrTripScores rows 1 and 2 are the players; columns 1 to 3 hold values already
            ' multiplied by 1, 2 and 3.
            FRM.SF = SF
            FRM.DisplayTripScores = True
            Dim TripScores As frmScores.Scores
            TripScores.Name1 = P1Name
            TripScores.Name2 = P2Name
            TripScores.SScore1 = arrTripScores(1, 1)
            TripScores.DScore1 = arrTripScores(1, 2)
            TripScores.TScore1 = arrTripScores(1, 3)
            TripScores.SScore2 = arrTripScores(2, 1)
            TripScores.DScore2 = arrTripScores(2, 2)
            TripScores.TScore2 = arrTripScores(2, 3)
            FRM.ValueLoad(TripScores)
            FRM.ShowDialog()
        Else        'populate form with regular scorecard information
            FRM.DisplayTripScores = False
            FRM.ShowDialog()
        End If
        FRM.Dispose()

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim AboutMe As New frmAbout

        AboutMe.ShowDialog()
        AboutMe.Dispose()

    End Sub

#End Region

#Region "Support functions and subs"

    ''' <summary>
    ''' Returns the filled-cell shade used by SetFormValues: (200, 220, 240) becomes (200, 190,
    ''' 210). Green and blue must be at least 30.
    ''' </summary>
    Private Function TextBoxFillColor(ByVal BackColor As System.Drawing.Color) As System.Drawing.Color

        Dim c As Color

        c = Color.FromArgb(BackColor.R, BackColor.G - 30, BackColor.B - 30)

        Return c

    End Function

#End Region

#Region "GotFocus"

    ''' <summary>
    ''' The total boxes pass focus straight to the roll button, so they can never hold the caret.
    ''' </summary>
    Private Sub txtSTo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSTo.GotFocus

        Me.btnRoll.Focus()

    End Sub

    Private Sub txtDBTo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBTo.GotFocus

        Me.btnRoll.Focus()

    End Sub

    Private Sub txtTTo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTTo.GotFocus

        Me.btnRoll.Focus()

    End Sub

#End Region

#Region "Show Menu Items"

    Private Sub btnMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenu.Click

        ' The menu opens at the button's top-left corner, in form coordinates.
        Me.ContextMenu1.Show(Me, Me.btnMenu.Location)

    End Sub

#End Region

#Region "TextChanged"

    ''' <summary>
    ''' Each of these handlers copies a textbox into its matching label, so PopulateForm's textbox
    ''' writes also update the labels.
    ''' </summary>
    Private Sub txtSB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSB.TextChanged

        Me.lblSB.Text = Me.txtSB.Text

    End Sub

    Private Sub txtDBB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBB.TextChanged

        Me.lblDB.Text = Me.txtDBB.Text()

    End Sub

    Private Sub txtTB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTB.TextChanged

        Me.lblTB.Text = Me.txtTB.Text

    End Sub

    Private Sub txtTTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTTo.TextChanged

        Me.lblTTo.Text = Me.txtTTo.Text

    End Sub

    Private Sub txtSTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSTo.TextChanged

        Me.lblSTo.Text = Me.txtSTo.Text

    End Sub

    Private Sub txtDBTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBTo.TextChanged

        Me.lblDTo.Text = Me.txtDBTo.Text

    End Sub

#End Region

    ''' <summary>
    ''' Gives a value for the special box: its number if filled, or the dice total from DiceTotal if
    ''' empty. With one panel and the bonus flag on, 100 is added to a filled positive value.
    ''' </summary>
    Private Function ScoreYzee(ByVal tb As TextBox) As Integer

        ScoreYzee = 0

        If tb.Text <> "" Then
            ScoreYzee = CInt(tb.Text)
        End If

        If tb.Text = "" Then
            ScoreYzee = DiceTotal(12, False)
        ElseIf Me.TripPanels = 1 And CDbl(tb.Text) > 0 And BolYBonus = True Then
            ' Example: "50" becomes 150, while "0" stays 0 because only positive values earn the
            ' bonus.
            ScoreYzee = CInt(CDbl(tb.Text) + 100)
        End If

    End Function

    ''' <summary>
    ''' Hides the in-form message panel.
    ''' </summary>
    Private Sub btnMsgClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMsgClose.Click

        pnlMsg.Visible = False

    End Sub

End Class

''' <summary>
''' A control that paints an image and centered text, switching to PressedImage while the mouse
''' button is held.
''' </summary>
Public Class PictureButton

    Inherits Control

    Private backgroundImg As Image
    Private pressedImg As Image
    Private pressed As Boolean

    Public Sub New()

        pressed = False

    End Sub

    Public Property BackgroundImage() As Image

        Get

            Return backgroundImg

        End Get

        Set(ByVal Value As Image)

            backgroundImg = Value

        End Set

    End Property

    Public Property PressedImage() As Image

        Get

            Return pressedImg

        End Get

        Set(ByVal Value As Image)

            pressedImg = Value

        End Set

    End Property

    ''' <summary>
    ''' Invalidate forces a repaint so the pressed image shows at once; the base call keeps normal
    ''' mouse events firing.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        pressed = True
        Invalidate()
        MyBase.OnMouseDown(e)

    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)

        pressed = False
        Invalidate()
        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        ' Falls back to the normal image when no pressed image is set.
        If pressed AndAlso pressedImg IsNot Nothing Then
            e.Graphics.DrawImage(pressedImg, 0, 0)
        Else
            ' BackgroundImage must be set before the control paints, because DrawImage throws on
            ' Nothing.
            e.Graphics.DrawImage(backgroundImg, 0, 0)
        End If

        If Text.Length > 0 Then
            Dim txtSize As SizeF = e.Graphics.MeasureString(Text, Font)
            Using textBrush As New SolidBrush(ForeColor)
                ' Centers the text: a 100-pixel-wide client with 40-pixel text starts it at x =
                ' 30.
                e.Graphics.DrawString(Text, Font, textBrush, (ClientSize.Width - txtSize.Width) / 2, (ClientSize.Height - txtSize.Height) / 2)
            End Using
        End If

        MyBase.OnPaint(e)

    End Sub

End Class
