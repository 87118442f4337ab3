' Scores the boxes of the triple-column panel and manages the dice pictures and game resets for
' the form. A box scores when it gains focus. The handler takes a snapshot of arrScores into
' arrPrevious and writes the box's value into one column of arrScores. It then recomputes the
' totals from a copy of that column, hands the total to SetTripScores, recolours the box and
' resets the dice. Focus on a filled box, or on any box before a roll, goes back to the roll
' button. GetPicture chooses each die image from an external dice0.gif, a skin folder or images
' embedded in the assembly, and NewGame, SetSavedDelegates and SetPrevious size and refill the
' score arrays.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

#Region " EVENT HANDLERS FOR UPPER SECTION "

    ''' <summary>
    ''' Scores the ones box only when the box is empty and intRollCount &gt; 0. The Else branch
    ''' moves focus to the roll button, so entering a filled box, or any box before the first roll,
    ''' changes nothing. Scores go to column 3 of arrScores unless intPlayerTurn * TripPanels equals
    ''' 6, e.g. player 2 with TripPanels 3, or player 1 with TripPanels 6; then column 6 is used.
    ''' </summary>
    Private Sub txtT1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT1.GotFocus
        If txtT1.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 3
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 6
            End If
            ' Called before the write below, so GetCurrentValues sees the scores as they were
            ' before this box was filled.
            arrPrevious = GetCurrentValues(arrScores)
            ' The row index is the category number minus one: the ones box is row 0, and DiceTotal
            ' is asked for category 1.
            arrScores(intCol, 0) = DiceTotal(1, False)
            txtT1.Text = CStr(arrScores(intCol, 0))
            ' The whole column is copied into a one-dimensional array because ColumnTotal and
            ' ColumnTopTotal take a single set of 16 rows; after ClearArrays, unfilled rows hold
            ' -1.
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtTTo.Text = CStr(ColumnTotal(intRowTotal))
            ' Row 6 holds the bonus. It is read from the array, not computed here, so txtTB shows
            ' whatever the rest of the code has stored there.
            txtTB.Text = CStr(intRowTotal(6))
            ' Only the six upper-box handlers refresh lblTTT; the later handlers leave it
            ' unchanged.
            lblTTT.Text = CStr(ColumnTopTotal(intRowTotal))
            ' Reparses the total just written to txtTTo, so the text shown and the value passed on
            ' agree.
            SetTripScores(CInt(txtTTo.Text), intCol)
            ' The animation gets the fill colour before BackColor changes, so TextBoxFillColor is
            ' given the box's original colour both times.
            AnimateBoxScore(txtT1, TextBoxFillColor(txtT1.BackColor))
            txtT1.BackColor = TextBoxFillColor(txtT1.BackColor)
            ' ResetDice runs only on this scoring path, never when focus is sent back to the roll
            ' button.
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the ones handler, for the twos box: row 1, DiceTotal category 2.
    ''' </summary>
    Private Sub txtT2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT2.GotFocus
        If txtT2.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 3
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 6
            End If
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 1) = DiceTotal(2, False)
            txtT2.Text = CStr(arrScores(intCol, 1))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtTTo.Text = CStr(ColumnTotal(intRowTotal))
            txtTB.Text = CStr(intRowTotal(6))
            lblTTT.Text = CStr(ColumnTopTotal(intRowTotal))
            SetTripScores(CInt(txtTTo.Text), intCol)
            AnimateBoxScore(txtT2, TextBoxFillColor(txtT2.BackColor))
            txtT2.BackColor = TextBoxFillColor(txtT2.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Threes box: row 2, category 3.
    ''' </summary>
    Private Sub txtT3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT3.GotFocus
        If txtT3.Text = "" And intRollCount > 0 Then
            Dim intCol As Integer = 3
            Dim intRowTotal(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then
                intCol = 6
            End If
            arrPrevious = GetCurrentValues(arrScores)
            arrScores(intCol, 2) = DiceTotal(3, False)
            txtT3.Text = CStr(arrScores(intCol, 2))
            For intRow As Integer = 0 To 15
                intRowTotal(intRow) = arrScores(intCol, intRow)
            Next
            txtTTo.Text = CStr(ColumnTotal(intRowTotal))
            txtTB.Text = CStr(intRowTotal(6))
            lblTTT.Text = CStr(ColumnTopTotal(intRowTotal))
            SetTripScores(CInt(txtTTo.Text), intCol)
            AnimateBoxScore(txtT3, TextBoxFillColor(txtT3.BackColor))
            txtT3.BackColor = TextBoxFillColor(txtT3.BackColor)
            ResetDice()
        Else
            btnRoll.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Fours box: row 3, category 4. From here on, Integers are assigned straight to Text and CType
    ''' replaces CInt; this relies on implicit conversion and gives the same text as CStr.
    ''' </summary>
    Private Sub txtT4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT4.GotFocus

        If txtT4.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 3) = DiceTotal(4, False)
            txtT4.Text = arrScores(intPanel, 3)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)
            lblTTT.Text = ColumnTopTotal(arrScoresRow)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtT4, TextBoxFillColor(txtT4.BackColor))
            txtT4.BackColor = TextBoxFillColor(txtT4.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Fives box: row 4, category 5.
    ''' </summary>
    Private Sub txtT5_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT5.GotFocus

        If txtT5.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 4) = DiceTotal(5, False)
            txtT5.Text = arrScores(intPanel, 4)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)
            lblTTT.Text = ColumnTopTotal(arrScoresRow)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtT5, TextBoxFillColor(txtT5.BackColor))
            txtT5.BackColor = TextBoxFillColor(txtT5.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Sixes box: row 5, category 6; the last handler that also refreshes the top total.
    ''' </summary>
    Private Sub txtT6_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT6.GotFocus

        If txtT6.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 5) = DiceTotal(6, False)
            txtT6.Text = arrScores(intPanel, 5)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)
            lblTTT.Text = ColumnTopTotal(arrScoresRow)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtT6, TextBoxFillColor(txtT6.BackColor))
            txtT6.BackColor = TextBoxFillColor(txtT6.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtT3K box: row 7, category 7. Row 6 is passed over because it holds the bonus shown in
    ''' txtTB.
    ''' </summary>
    Private Sub txtT3K_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT3K.GotFocus

        If txtT3K.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 7) = DiceTotal(7, False)
            txtT3K.Text = arrScores(intPanel, 7)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtT3K, TextBoxFillColor(txtT3K.BackColor))
            txtT3K.BackColor = TextBoxFillColor(txtT3K.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtT4K box: row 8, category 8.
    ''' </summary>
    Private Sub txtT4K_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtT4K.GotFocus

        If txtT4K.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 8) = DiceTotal(8, False)
            txtT4K.Text = arrScores(intPanel, 8)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtT4K, TextBoxFillColor(txtT4K.BackColor))
            txtT4K.BackColor = TextBoxFillColor(txtT4K.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtTFH box: row 9, category 9.
    ''' </summary>
    Private Sub txtTFH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTFH.GotFocus

        If txtTFH.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 9) = DiceTotal(9, False)
            txtTFH.Text = arrScores(intPanel, 9)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtTFH, TextBoxFillColor(txtTFH.BackColor))
            txtTFH.BackColor = TextBoxFillColor(txtTFH.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtTSS box: row 10, category 10.
    ''' </summary>
    Private Sub txtTSS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTSS.GotFocus

        If txtTSS.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 10) = DiceTotal(10, False)
            txtTSS.Text = arrScores(intPanel, 10)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtTSS, TextBoxFillColor(txtTSS.BackColor))
            txtTSS.BackColor = TextBoxFillColor(txtTSS.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtTLS box: row 11, category 11.
    ''' </summary>
    Private Sub txtTLS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTLS.GotFocus

        If txtTLS.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'score on bottom panel if solo game

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 11) = DiceTotal(11, False)
            txtTLS.Text = arrScores(intPanel, 11)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtTLS, TextBoxFillColor(txtTLS.BackColor))
            txtTLS.BackColor = TextBoxFillColor(txtTLS.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Unlike the others, this handler does not test whether the box is empty, and ScoreYzee scores
    ''' row 12. A stored value above zero blocks a new entry when TripPanels is 3 or BolYBonus is
    ''' False. With TripPanels other than 3 and BolYBonus True, the row is scored again and
    ''' overwritten. A stored -1 or 0 always lets scoring go ahead.
    ''' </summary>
    Private Sub txtTYZ_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTYZ.GotFocus

        If intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer
            If intPlayerTurn * TripPanels = 6 Then intPanel = 6 'bottom panel offers normal behaviour in solo game

            'in a two person game, when yahtzee already scored return immediately
            If TripPanels = 3 And arrScores(intPanel, 12) > 0 Then
                btnRoll.Focus()
            ElseIf Not (BolYBonus) And arrScores(intPanel, 12) > 0 Then
                btnRoll.Focus()
            Else

                'save array before data entry for RePopulateForm
                arrPrevious = GetCurrentValues(arrScores)

                ' ScoreYzee receives the box control itself, and its result is written back to
                ' Text only afterwards.
                arrScores(intPanel, 12) = ScoreYzee(txtTYZ)
                txtTYZ.Text = arrScores(intPanel, 12)

                'copy only one row of panel scores into second array
                Dim intRow As Integer
                For intRow = 0 To 15
                    arrScoresRow(intRow) = arrScores(intPanel, intRow)
                Next

                txtTTo.Text = ColumnTotal(arrScoresRow)
                txtTB.Text = arrScoresRow(6)

                SetTripScores(CType(txtTTo.Text, Integer), intPanel)

                AnimateBoxScore(txtTYZ, TextBoxFillColor(txtTYZ.BackColor))
                txtTYZ.BackColor = TextBoxFillColor(txtTYZ.BackColor)

                ResetDice()

            End If
        Else
            btnRoll.Focus()
        End If

    End Sub

    ''' <summary>
    ''' txtTCH box: row 13, category 13. Rows 14 and 15 are included in the copied totals, but no
    ''' handler here writes them.
    ''' </summary>
    Private Sub txtTCH_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTCH.GotFocus

        If txtTCH.Text = "" And intRollCount > 0 Then

            Dim intPanel As Integer = 3
            Dim arrScoresRow(15) As Integer

            If intPlayerTurn * TripPanels = 6 Then intPanel = 6

            'save array before data entry for RePopulateForm
            arrPrevious = GetCurrentValues(arrScores)

            arrScores(intPanel, 13) = DiceTotal(13, False)
            txtTCH.Text = arrScores(intPanel, 13)

            'copy only one row of panel scores into second array
            Dim intRow As Integer
            For intRow = 0 To 15
                arrScoresRow(intRow) = arrScores(intPanel, intRow)
            Next

            txtTTo.Text = ColumnTotal(arrScoresRow)
            txtTB.Text = arrScoresRow(6)

            SetTripScores(CType(txtTTo.Text, Integer), intPanel)

            AnimateBoxScore(txtTCH, TextBoxFillColor(txtTCH.BackColor))
            txtTCH.BackColor = TextBoxFillColor(txtTCH.BackColor)

            ResetDice()

        Else
            btnRoll.Focus()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Shows a message inside the form's own panel instead of a dialog; nothing here hides pnlMsg
    ''' again.
    ''' </summary>
    Private Sub ShowMsg(ByVal strMessage As String, ByVal strTitle As String)

        lblMsgTitle.Text = strTitle
        lblMsg.Text = strMessage
        pnlMsg.Visible = True

    End Sub

    ''' <summary>
    ''' Looks for dice0.gif in the program's folder. The result is Nothing when the file is missing
    ''' or is not an image, because CreateBitmapFromFile turns any load error into Nothing.
    ''' GetPicture uses a non-Nothing result, held in ExtDice0, in place of embedded image 0.
    ''' </summary>
    Private Function CheckExtDice0() As Bitmap

        Dim fileName0 As String = IO.Path.Combine(fullappPath, "dice0.gif")

        CheckExtDice0 = CreateBitmapFromFile(Nothing, fileName0)

    End Function

    ''' <summary>
    ''' Returns the picture for an image number. The click handlers use 1 to 6 for held dice and 11
    ''' to 16 for dice marked to roll. Image 0 comes from ExtDice0 when that is loaded. Images 0 and
    ''' 10 otherwise always come from embedded resources, and the rest come from the skin folder
    ''' unless skinPath is "DEFAULT".
    ''' </summary>
    Private Function GetPicture(ByVal Number As Integer) As Image

        Dim DiceImg As Bitmap

        If Number = 0 And Not (ExtDice0 Is Nothing) Then
            GetPicture = ExtDice0

        ElseIf Number = 0 Or Number = 10 Then
            GetPicture = LoadImageFromResource(Number)
        Else
            If (skinPath <> "DEFAULT") Then

                ' skinPath starts with a backslash: "\classic" gives skins/classic/dice3.gif in the
                ' program's folder. Trim turns the number into text with no leading space.
                Dim fileName As String = IO.Path.Combine(fullappPath, "skins", skinPath.TrimStart("\"c), "dice" & Trim(Number) & ".gif")
                DiceImg = CreateBitmapFromFile(Nothing, fileName)

                ' A missing skin image switches the program to the DEFAULT skin and saves that
                ' through SetSettings. Later calls therefore skip the skin folder, and the message
                ' is not repeated for the following dice.
                If DiceImg Is Nothing Then
                    MessageBox.Show("Cannot Load 'dice" & Trim(Number) & ".gif.' " & vbCrLf & "Using DEFAULT skin.")
                    skinPath = "DEFAULT"
                    SetSettings("Write")
                    GetPicture = LoadImageFromResource(Number)
                Else
                    GetPicture = DiceImg
                End If
            Else
                GetPicture = LoadImageFromResource(Number)
            End If
        End If

    End Function

    ''' <summary>
    ''' Wraps the Bitmap file constructor so that any failure, such as a missing file or a bad
    ''' format, comes back as Nothing instead of an exception; every caller here tests for Nothing.
    ''' </summary>
    Private Function CreateBitmapFromFile(ByVal g As Graphics, ByVal FILE_NAME As String) As System.Drawing.Bitmap

        Try
            Dim bm As Bitmap = New Bitmap(FILE_NAME)
            Return bm

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Shows six quick frames for each die marked to roll, adding 10 to each GetDieNumber value so
    ''' the roll-marked images appear. DoEvents lets the form repaint between frames, and it also
    ''' lets other queued events, such as clicks, run in the middle of the loop.
    ''' </summary>
    Private Sub AnimateDice()

        For i As Integer = 1 To 6
            If bolRollD1 Then pbxD1.Image = GetPicture(GetDieNumber() + 10)
            If bolRollD2 Then pbxD2.Image = GetPicture(GetDieNumber() + 10)
            If bolRollD3 Then pbxD3.Image = GetPicture(GetDieNumber() + 10)
            If bolRollD4 Then pbxD4.Image = GetPicture(GetDieNumber() + 10)
            If bolRollD5 Then pbxD5.Image = GetPicture(GetDieNumber() + 10)
            System.Windows.Forms.Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Builds the embedded resource name from the assembly's simple name. FullName reads like "App,
    ''' Version=..., Culture=..., PublicKeyToken=...", so the part before the first comma is kept,
    ''' and number 3 gives "App.dice3.gif". If the resource is missing, the stream is Nothing and
    ''' the Bitmap constructor throws; a message box then shows the error and Nothing is returned.
    ''' </summary>
    Private Function LoadImageFromResource(ByVal Number As Integer) As System.Drawing.Image

        Dim appName As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
        Dim arrParts() As String = Split(appName, ",", , CompareMethod.Binary)
        appName = arrParts(0)
        Dim imageName As String = appName & ".dice" & Number & ".gif"
        Dim input As System.IO.Stream = Nothing
        Dim bm As Bitmap = Nothing
        Try
            input = Me.GetType().Assembly.GetManifestResourceStream(imageName)
            ' A copy, since a bitmap made from a stream needs that stream for as long as it lives.
            Using img As New Bitmap(input)
                bm = New Bitmap(img)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' The stream can be closed here because bm is a separate bitmap copied from img.
            If input IsNot Nothing Then input.Close()
        End Try
        Return bm

    End Function

    ''' <summary>
    ''' Same lookup as LoadImageFromResource, but for any embedded file name: "logo.png" becomes
    ''' "App.logo.png". On failure it shows a message and returns Nothing.
    ''' </summary>
    Private Function LoadResourceImage(ByVal FileName As String) As System.Drawing.Image

        Dim appName As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
        Dim arrParts() As String = Split(appName, ",", , CompareMethod.Binary)
        appName = arrParts(0)
        Dim imageName As String = appName & "." & FileName
        Dim input As System.IO.Stream = Nothing
        Dim bm As Bitmap = Nothing
        Try
            input = Me.GetType().Assembly.GetManifestResourceStream(imageName)
            ' A copy, since a bitmap made from a stream needs that stream for as long as it lives.
            Using img As New Bitmap(input)
                bm = New Bitmap(img)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            If input IsNot Nothing Then input.Close()
        End Try
        Return bm

    End Function

    ''' <summary>
    ''' Clicks do nothing until intRollCount is above zero. Each click toggles whether die 1 will be
    ''' rolled and swaps its picture: intD1 + 10 when marked to roll, intD1 when held. For example,
    ''' a 4 shows image 14 while marked.
    ''' </summary>
    Private Sub pbxD1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxD1.Click

        If intRollCount > 0 Then

            bolRollD1 = Not bolRollD1 'toggle roll selection d1

            If bolRollD1 Then

                pbxD1.Image = GetPicture(10 + intD1)

            Else

                pbxD1.Image = GetPicture(intD1)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same toggle and picture swap for die 2.
    ''' </summary>
    Private Sub pbxD2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxD2.Click

        If intRollCount > 0 Then

            bolRollD2 = Not bolRollD2 'toggle roll selection d2

            If bolRollD2 Then

                pbxD2.Image = GetPicture(10 + intD2)

            Else

                pbxD2.Image = GetPicture(intD2)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same toggle and picture swap for die 3.
    ''' </summary>
    Private Sub pbxD3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxD3.Click

        If intRollCount > 0 Then

            bolRollD3 = Not bolRollD3 'toggle roll selection d3

            If bolRollD3 Then

                pbxD3.Image = GetPicture(10 + intD3)

            Else

                pbxD3.Image = GetPicture(intD3)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same toggle and picture swap for die 4.
    ''' </summary>
    Private Sub pbxD4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxD4.Click

        If intRollCount > 0 Then

            bolRollD4 = Not bolRollD4 'toggle roll selection d4

            If bolRollD4 Then

                pbxD4.Image = GetPicture(10 + intD4)

            Else

                pbxD4.Image = GetPicture(intD4)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same toggle and picture swap for die 5.
    ''' </summary>
    Private Sub pbxD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxD5.Click

        If intRollCount > 0 Then

            bolRollD5 = Not bolRollD5 'toggle roll selection d5

            If bolRollD5 Then

                pbxD5.Image = GetPicture(10 + intD5)

            Else

                pbxD5.Image = GetPicture(intD5)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets everything for a fresh game. intPlayers and TripPanels must already be set, since
    ''' Panel and both array sizes come from them. The arrays are sized before ClearArrays fills
    ''' them. FormInit, ShowMultiPanels, FormDesign and GoToTurn run only after the data has been
    ''' reset.
    ''' </summary>
    Private Sub NewGame()

        ' ClearFormValues empties every TextBox that shares a parent with the control passed, so
        ' one box per panel clears that whole panel.
        ClearFormValues(txtS1) 'Clear out text boxes for a clean start
        ClearFormValues(txtDB1)
        ClearFormValues(txtT1)

        ClearTripScores()

        ' Index 0 is reset too, so bolPlayersFin needs at least intPlayers + 1 elements.
        For i As Integer = 0 To intPlayers
            bolPlayersFin(i) = False 'players' final flag
        Next

        intPlayerTurn = intPlayers
        Panel = TripPanels * intPlayers
        ' For example, 2 players with TripPanels 3 gives Panel 6, so arrScores has columns 0 to 6
        ' and rows 0 to 15. ReDim without Preserve starts every cell at 0.
        ReDim arrScores(Panel, 15)      'good idea to ReDim each time 'New clean start'
        ReDim arrTripScores(intPlayers, 4)
        ClearArrays()                      'and to clear the arrScores array
        FormInit()
        ShowMultiPanels()
        FormDesign()
        ' GoToTurn comes last, so the turn begins on a form that is already laid out.
        GoToTurn()

    End Sub

    ''' <summary>
    ''' Returns True as soon as any TextBox among the control's siblings is empty. It returns False
    ''' when all are filled or none exist. Only direct children of the parent are checked, not boxes
    ''' inside nested containers.
    ''' </summary>
    Private Function CheckEmptyFormValues(ByVal TextBoxName As Control) As Boolean

        Dim MyControl As Control

        For Each MyControl In TextBoxName.Parent.Controls
            If MyControl.GetType() Is GetType(TextBox) Then
                If CType(MyControl, TextBox).Text = "" Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

    Private Sub ClearFormValues(ByVal TextBoxName As Control)

        Dim Textboxes As Control
        For Each Textboxes In TextBoxName.Parent.Controls
            If Textboxes.GetType Is GetType(TextBox) Then
                CType(Textboxes, TextBox).Text = ""
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets all 16 rows of columns 1 to Panel to -1. Column 0 keeps the 0 left by ReDim. The outer
    ''' loop runs over the first array dimension, the inner one over rows.
    ''' </summary>
    Private Sub ClearArrays()

        Dim intPanel As Integer
        Dim intColumn As Integer
        For intPanel = 1 To Panel
            For intColumn = 0 To 15
                arrScores(intPanel, intColumn) = -1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Sets the on-screen panel totals and the overall total back to zero; NewGame resets the
    ''' arrays separately.
    ''' </summary>
    Private Sub ClearTripScores()

        lblSTotal.Text = "0"
        lblDBTotal.Text = "0"
        lblTTotal.Text = "0"
        lblTripTotal.Text = "= 0"

    End Sub

    ''' <summary>
    ''' Restores the game header from row 0 of a saved array: index 0 is players, 1 the current
    ''' turn, 2 the roll count and 3 TripPanels. It then resizes arrScores to match, which zeroes
    ''' it, so scores must be loaded after this call.
    ''' </summary>
    Private Sub SetSavedDelegates(ByVal arrvals(,) As Integer)

        intPlayers = arrvals(0, 0) : intPlayerTurn = arrvals(0, 1) : intRollCount = arrvals(0, 2) : TripPanels = arrvals(0, 3)
        Panel = TripPanels * intPlayers
        ReDim arrScores(Panel, 15)

    End Sub

    ''' <summary>
    ''' Restores from a snapshot such as arrPrevious. Row 0 holds the header at indexes 0 to 3 and
    ''' the five dice values at indexes 4 to 8. SetArrayScores fills the scores before PopulateForm
    ''' redraws, so the form shows the restored values.
    ''' </summary>
    Private Sub SetPrevious(ByVal arrVals(,) As Integer)

        intPlayers = arrVals(0, 0) : intPlayerTurn = arrVals(0, 1) : intRollCount = arrVals(0, 2) : TripPanels = arrVals(0, 3)
        intD1 = arrVals(0, 4) : intD2 = arrVals(0, 5) : intD3 = arrVals(0, 6) : intD4 = arrVals(0, 7) : intD5 = arrVals(0, 8)
        SetArrayScores(arrVals)
        PopulateForm()

    End Sub

End Class
