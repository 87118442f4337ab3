' Draws and runs the main form of a dice scoring game: loading sets up scaling, colors, saved
' state and replacement buttons, painting lays out the score sheet, dice squares and roll dots,
' and the turn routines rotate play between players. All drawing goes straight onto the form
' through CreateGraphics, with coordinates multiplied by the shared scale factor SF, so SF must be
' set before anything is drawn. A turn ends in ResetDice, which clears the dice and calls
' ChangeTurn. ChangeTurn then shows the next unfinished player through GoToTurn, which repopulates
' the form and repaints the badge and sheet, or ends the game. Scores live in arrScores, where -1
' marks an unplayed category.
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Score slots per sheet row: six upper categories, the bonus and seven lower categories.
    ''' </summary>
    Private Const intCategories As Integer = 14

    Public Property P1Name As String
        Get
            Return m_p1name
        End Get
        Set(ByVal value As String)
            m_p1name = value
        End Set
    End Property

    Public Property P2Name As String
        Get
            Return m_p2name
        End Get
        Set(ByVal value As String)
            m_p2name = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the name drawn in the turn badge; SetPlayerTurnColor overwrites it with P1Name or
    ''' P2Name on every turn change.
    ''' </summary>
    Public Property CPName As String
        Get
            Return m_CPname
        End Get
        Set(ByVal value As String)
            m_CPname = value
        End Set
    End Property

#Region "Content Drawing of the Form"
    Private Sub Main_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Rounds the horizontal DPI ratio to a whole factor and caps it at 2: 96 dpi gives 1, 120
        ' dpi gives CInt(1.25) = 1, and 144 or 192 dpi give 2.
        SF = CInt(e.Graphics.DpiX / 96)
        If SF > 2 Then SF = 2

        FormDesign()
    End Sub

    ''' <summary>
    ''' Paints the static parts of the game area (background, the sixteen labelled score rows, point
    ''' values and five dice squares), then the current turn and the roll dots, so those land on top
    ''' of the background.
    ''' </summary>
    Private Sub FormDesign()

        Dim g As Graphics = Me.CreateGraphics

        Dim BKbrush, BKgrid, BkPnl, Yellow, C1, C2, C3, C4 As Brush
        BKbrush = New SolidBrush(GameBackColor)
        C3 = New SolidBrush(C3Color)
        BKgrid = New SolidBrush(System.Drawing.Color.Black)
        Yellow = New SolidBrush(System.Drawing.Color.Yellow)
        C1 = New SolidBrush(TLColor)
        C2 = New SolidBrush(Color.FromArgb(TLColor.R, TLColor.G - 60, TLColor.B - 60))
        BkPnl = New SolidBrush(Color.FromArgb(BLColor.R, BLColor.G - 60, BLColor.B - 60))
        C4 = New SolidBrush(BLColor)

        'scoring area design elements
        Dim pFnt, pFntV As Font

        pFnt = New Font("Arial", 8, FontStyle.Regular)
        pFntV = New Font("Arial", 16, FontStyle.Italic)

        'totals area design elements
        Dim ptFnt As Font
        ptFnt = New Font("Arial", 6.75, FontStyle.Regular)

        'tweeks for dpi adjustment with scaling
        Dim smy As Integer
        smy = 24

        'Scoringarea
        Dim i, Hoffset As Integer
        Dim pn As Pen
        Dim Colors As Brush

        pn = New Pen(System.Drawing.Color.Red)
        Dim bgrid As New Pen(System.Drawing.Color.Black)

        'loads label, point and total arrays for playerscore sheet.
        PopPadLabelArray()
        'background
        g.FillRectangle(BKbrush, 0, 0, Me.Width, Me.Height)

        'ytab display
        pbxTitle.Image = LoadResourceImage("title.bmp")

        For i = 1 To 16
            If i = 7 Or i = 8 Then
                ' Centres the two upper-summary labels relative to the panel edge: with
                ' xPanelLocation 176 and SF 2, CInt(176 / 2) - 88 = 0, so Hoffset is 30 and the
                ' text starts at x 60.
                Hoffset = 30 + ((CInt(Me.xPanelLocation / SF)) - 88)
            ElseIf i = 16 Then
                Hoffset = 62 + ((CInt(Me.xPanelLocation / SF)) - 88)
            Else
                Hoffset = 10
            End If

            ' Rows 1 to 7 use the top color, row 8 (Upper Total) a darker shade of it, rows 9 to
            ' 15 the bottom color and row 16 (Total) a darker shade of that.
            If i = 8 Then
                Colors = C2
            ElseIf i = 16 Then
                Colors = BkPnl
            ElseIf i > 8 Then
                Colors = C4
            Else
                Colors = C1
            End If

            ' Row i starts at y (24 + 16 * i) * SF, so at SF 1 row 1 sits at y 40 and row 16 at y
            ' 280, each 16 pixels tall.
            g.FillRectangle(Colors, 5 * SF, (smy + 16 * i) * SF, xPanelLocation, 16 * SF)
            g.DrawLine(bgrid, 5 * SF, (smy + 16 * i) * SF, xPanelLocation, (smy + 16 * i) * SF)
            g.DrawString(aPL(i - 1), pFnt, BKgrid, Hoffset * SF, (smy + 3 + 16 * i) * SF)

            ' A second line one pixel above row 9 doubles the border between the upper section
            ' (rows 1 to 8) and the lower section (rows 9 to 16).
            If i = 9 Then g.DrawLine(bgrid, 5 * SF, (smy - 1 + 16 * i) * SF, xPanelLocation, (smy - 1 + 16 * i) * SF)
            g.DrawLine(bgrid, 5 * SF, (smy - 1 + 16 * 17) * SF, xPanelLocation, (smy - 1 + 16 * 17) * SF)
        Next

        ' Point texts start at y 168, the top of row 9, so aPT(0) lines up with "3 of a Kind",
        ' aPT(2) "25" with FullHouse and aPT(5) "50" with "Yzee!".
        smy = 168
        For i = 0 To 6
            g.DrawString(aPT(i), ptFnt, BKgrid, (75 + ((CInt(Me.xPanelLocation / SF)) - 88)) * SF, (smy + 4 + 16 * i) * SF)
        Next

        'Dicesquares
        For i = 0 To 4
            Dim properMaxHeight As Integer = 40 * SF
            Dim MaxHeight As Integer = 48 * SF
            ' Stacks the five squares 40 scaled pixels apart from y 44, so at SF 1 the last starts
            ' at y 204; the call passes 48 as the width and 40 as the height, with 12 as the
            ' corner radius.
            DrawDiceSquare((186) * SF, (44 + i * CInt(properMaxHeight / SF)) * SF, 12 * SF, MaxHeight, properMaxHeight, Color.White, Me.GameBackColor)
        Next i

        GoToTurn()
        DrawRolls(intRollCount)
        g.Dispose() : BKbrush.Dispose() : BKgrid.Dispose() : BkPnl.Dispose() : Yellow.Dispose() : C1.Dispose() : C2.Dispose() : C3.Dispose() : C4.Dispose()
        pFnt.Dispose() : pFntV.Dispose() : ptFnt.Dispose() : pn.Dispose() : bgrid.Dispose()
    End Sub
    ''' <summary>
    ''' Redraws the score rows for the current turn, blending from the player's color into the row
    ''' color over about two thirds of the panel width, then repaints the row lines, labels and
    ''' point texts over the gradient.
    ''' </summary>
    Private Sub DrawPlayerScoreSheet()
        Dim g As Graphics = Me.CreateGraphics
        Dim blpn As New Pen(System.Drawing.Color.Black)

        Dim Colors, FullColor, PlayerColor As Color
        PlayerColor = SetPlayerTurnColor()

        Dim C1, C2, C3 As Color
        C1 = Me.TLColor
        C3 = Me.BLColor
        C2 = Color.FromArgb(Me.TLColor.R, Me.TLColor.G - 60, Me.TLColor.B - 60)
        FullColor = Color.FromArgb(Me.BLColor.R, Me.BLColor.G - 60, Me.BLColor.B - 60)

        'scoring area design elements
        Dim pFnt, ptFnt As Font
        Dim BKbrush As Brush
        BKbrush = New SolidBrush(System.Drawing.Color.Black)

        pFnt = New Font("Arial", 8, FontStyle.Regular)

        'totals area design elements
        ptFnt = New Font("Arial", 6.75, FontStyle.Regular)

        'tweeks for dpi adjustment with scaling
        Dim smy As Integer
        smy = 24

        'Scoringarea
        Dim i, Hoffset As Integer

        'loads label, point and total arrays for playerscore sheet.
        PopPadLabelArray()

        For i = 1 To 16
            If i = 7 Or i = 8 Then
                Hoffset = 30 + ((CInt(Me.xPanelLocation / SF)) - 88)
            ElseIf i = 16 Then
                Hoffset = 62 + ((CInt(Me.xPanelLocation / SF)) - 88)
            Else
                Hoffset = 10
            End If

            If i = 8 Then
                Colors = C2
            ElseIf i = 16 Then
                Colors = FullColor
            ElseIf i > 8 Then
                Colors = C3
            Else
                Colors = C1
            End If

            Dim myRect As New Rectangle
            myRect.X = 5 * SF
            myRect.Y = (smy + 16 * i) * SF
            myRect.Width = 0.66 * xPanelLocation
            myRect.Height = 16 * SF
            ' Only when bolWM5 is set is the gradient drawn; otherwise the rows keep the fill
            ' FormDesign painted, and only lines and text are redrawn.
            If bolWM5 Then GradientFill.Fill(g, myRect, PlayerColor, Colors, GradientFill.FillDirection.LeftToRight)
            g.DrawLine(blpn, 5 * SF, (smy + 16 * i) * SF, xPanelLocation, (smy + 16 * i) * SF)

            g.DrawString(aPL(i - 1), pFnt, BKbrush, Hoffset * SF, (smy + 3 + 16 * i) * SF)

            If i = 9 Then g.DrawLine(blpn, 5 * SF, (smy - 1 + 16 * i) * SF, xPanelLocation, (smy - 1 + 16 * i) * SF)
            g.DrawLine(blpn, 5 * SF, (smy - 1 + 16 * 17) * SF, xPanelLocation, (smy - 1 + 16 * 17) * SF)
        Next

        smy = 168
        For i = 0 To 6
            g.DrawString(aPT(i), ptFnt, BKbrush, (75 + ((CInt(Me.xPanelLocation / SF)) - 88)) * SF, (smy + 4 + 16 * i) * SF)
        Next
        g.Dispose() : blpn.Dispose() : BKbrush.Dispose() : pFnt.Dispose() : ptFnt.Dispose()

    End Sub
    ''' <summary>
    ''' Draws three roll indicators: white discs 14 pixels wide spaced 12 apart from x 190, a
    ''' 10-pixel black ring inset by 2, and a red 8-pixel dot in each of the first intRollCount
    ''' slots.
    ''' </summary>
    Private Sub DrawRolls(ByVal RollCount As Integer)
        Dim g As Graphics = Me.CreateGraphics
        Dim BKbrush, BKgrid As SolidBrush
        BKbrush = New SolidBrush(Me.GameBackColor)
        BKgrid = New SolidBrush(System.Drawing.Color.White)
        Dim BKscr As SolidBrush
        BKscr = New SolidBrush(System.Drawing.Color.Black)
        Dim Circle As SolidBrush
        Circle = New SolidBrush(System.Drawing.Color.Red)

        Dim LilCircle As Pen
        LilCircle = New Pen(System.Drawing.Color.Red)
        Dim rngrid As New Pen(System.Drawing.Color.Black)

        'Roll Count display
        Dim i, j As Integer
        j = 12
        For i = 0 To 2
            g.FillEllipse(BKgrid, (190 + i * j) * SF, (248) * SF, 14 * SF, 14 * SF)
        Next i

        For i = 0 To 2
            g.DrawEllipse(rngrid, (192 + i * j) * SF, (250) * SF, 10 * SF, 10 * SF)
        Next i

        ' The dot count is taken from the intRollCount field, so after two rolls the dots fill the
        ' slots at x 193 and 205 and leave the third ring empty.
        If intRollCount > 0 Then
            For i = 0 To intRollCount - 1
                g.FillEllipse(Circle, (193 + i * j) * SF, (251) * SF, 8 * SF, 8 * SF)
            Next
        End If
        g.Dispose() : BKbrush.Dispose() : BKgrid.Dispose() : BKscr.Dispose() : Circle.Dispose() : LilCircle.Dispose() : rngrid.Dispose()
    End Sub
    ''' <summary>
    ''' Draws a filled rectangle with rounded corners: the body is filled in BKcolor, each corner is
    ''' cut round by DrawFillet, and the outline is stroked last in Filletcolor.
    ''' </summary>
    Private Sub DrawDiceSquare(ByVal x As Integer, ByVal y As Integer, ByVal r As Integer, ByVal w As Integer, ByVal h As Integer, ByVal BKcolor As System.Drawing.Color, ByVal Filletcolor As System.Drawing.Color)

        Dim g As Graphics = Me.CreateGraphics

        Dim x1, y1 As Integer
        x1 = x + w
        y1 = y + h

        Dim p1 As New Pen(Filletcolor)
        Dim bgbrush As New SolidBrush(BKcolor)

        'Simple Square fill
        g.FillRectangle(bgbrush, x, y, w, h)
        ' Corners are drawn after the fill because the fill would otherwise cover them; the bottom
        ' corners are anchored at y + h and the right ones at x + w.
        DrawFillet("bl", x, y1, r, BKcolor, Filletcolor)
        DrawFillet("br", x1, y1, r, BKcolor, Filletcolor)
        DrawFillet("tr", x1, y, r, BKcolor, Filletcolor)
        DrawFillet("tl", x, y, r, BKcolor, Filletcolor)

        g.DrawRectangle(p1, x, y, w, h)
        g.Dispose() : p1.Dispose() : bgbrush.Dispose()
    End Sub
    ''' <summary>
    ''' Rounds one corner: a square of side r in the fillet color masks the sharp corner, and a
    ''' circle of diameter 2r in the body color restores the inner quarter. For "TR" at cx 234 with
    ''' r 12, the square spans x 222 to 234 and the circle starts at x 210, so its right edge meets
    ''' cx.
    ''' </summary>
    Private Sub DrawFillet(ByVal Corner As String, ByVal cx As Integer, ByVal cy As Integer, ByVal r As Integer, ByVal BKcolor As System.Drawing.Color, ByVal Filletcolor As System.Drawing.Color)
        Dim fb, bgbrush As Brush
        Dim g As Graphics
        Dim x, y As Integer
        Dim X2, Y2 As Integer

        ' Corner names are compared case-insensitively; any other string exits before anything is
        ' drawn.
        If UCase(Corner) = "TL" Then
            x = cx
            X2 = cx
            y = cy
            Y2 = cy
        ElseIf UCase(Corner) = "TR" Then
            x = cx - r
            X2 = cx - 2 * r
            y = cy
            Y2 = cy
        ElseIf UCase(Corner) = "BL" Then
            x = cx
            X2 = cx
            y = cy - r
            Y2 = cy - 2 * r
        ElseIf UCase(Corner) = "BR" Then
            x = cx - r
            X2 = cx - 2 * r
            y = cy - r
            Y2 = cy - 2 * r
        Else
            Exit Sub
        End If

        g = Me.CreateGraphics()
        'x,y are the foundation points for the filled rectangle in the fillet color.
        'x2,y2 are the edge offset points we go to to create the rounded corner effect by drawing the background 
        'color with an ellipse placed at x2,y2 with dimensions of 2*r.
        fb = New SolidBrush(Filletcolor)
        bgbrush = New SolidBrush(BKcolor)
        g.FillRectangle(fb, x, y, r, r)
        g.FillEllipse(bgbrush, X2, Y2, 2 * r, 2 * r)
        g.Dispose() : fb.Dispose() : bgbrush.Dispose()
    End Sub
    ''' <summary>
    ''' Fills the sixteen row labels and seven lower-section point texts that both sheet painters
    ''' index by row, and hides eight form labels on each call.
    ''' </summary>
    Private Sub PopPadLabelArray()
        aPL = New String() {"Ones", "Twos", "Threes", "Fours", "Fives", "Sixes", "Bonus @ 63", "Upper Total", "3 of a Kind", "4 of a Kind", "FullHouse", "Sm Straight", "Lg Straight", "Yzee!", "Chance", "Total"}
        aPT = New String() {"DT", "DT", "25", "30", "40", "50", "DT"}

        Label9.Visible = False
        lbl4K.Visible = False
        lblFH.Visible = False
        lblSS.Visible = False
        Label13.Visible = False
        Label14.Visible = False
        Label15.Visible = False
        lblTotal.Visible = False
    End Sub

#End Region

#Region "Special Buttons on Game Form"
    ''' <summary>
    ''' Places a PictureButton over the given button's bounds, with red and dark orange circle
    ''' images for the normal and pressed states. Its Click always goes to btnRoll_Click, whatever
    ''' button is passed, and the original button is then hidden.
    ''' </summary>
    Private Sub MakeRoundButton(ByVal btn As Button)
        ' Create a PictureButton.
        Dim btn2 As New PictureButton
        btn2.Parent = Me
        btn2.Bounds = New Rectangle(btn.Left, btn.Top, btn.Width, btn.Height)
        btn2.ForeColor = Color.DarkRed
        btn2.BackgroundImage = MakeCircleBitmap(Color.Red, btn2.Width, btn2.Height)
        btn2.PressedImage = MakeCircleBitmap(Color.DarkOrange, btn2.Width, btn2.Height)
        btn2.Text = btn.Text

        ' Handle btn2's Click event.
        AddHandler btn2.Click, AddressOf btnRoll_Click

        btn.Hide()
    End Sub
    ''' <summary>
    ''' Fills the whole bitmap in the game background so the area outside the circle blends with the
    ''' form, then draws the disc inset 3 pixels with a 3-pixel orange-red ring. A 40 x 40 button
    ''' gets a 34-pixel disc at (3, 3).
    ''' </summary>
    Public Function MakeCircleBitmap(ByVal color As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim bm As New Bitmap(width, height)
        Dim gr As Graphics = Graphics.FromImage(bm)

        gr.FillRectangle(New SolidBrush(GameBackColor), 0, 0, bm.Width, bm.Height)
        gr.FillEllipse(New SolidBrush(color), 3, 3, bm.Width - 6, bm.Height - 6)
        gr.DrawEllipse(New Pen(Color.OrangeRed, 3), 3, 3, width - 6, height - 6)

        gr.Dispose()
        Return bm
    End Function
    ''' <summary>
    ''' Builds a solid bitmap labelled "MENU" in white at (7, 0), then paints background-colored
    ''' shapes with a 9-pixel radius along its right side. For a 60 x 20 bitmap the first cut clears
    ''' x 51 to 60 below y 9, and an 18-pixel circle at x 51 cuts the top corner.
    ''' </summary>
    Public Function MakeCornerBitmap(ByVal color As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap
        Dim bm As New Bitmap(width, height)
        Dim gr As Graphics = Graphics.FromImage(bm)

        gr.FillRectangle(New SolidBrush(color), 0, 0, bm.Width, bm.Height)
        Dim pctsize As Integer
        pctsize = 9
        Dim fntarial As New Font("Arial", 9, FontStyle.Bold)

        'Corner cutouts to fillets
        gr.FillRectangle(New SolidBrush(GameBackColor), bm.Width - pctsize, pctsize, pctsize, bm.Height - pctsize)
        gr.FillEllipse(New SolidBrush(GameBackColor), bm.Width - (pctsize), 0, 2 * pctsize, 2 * pctsize)

        ' The lower cut clears a 9 x 9 square at the bottom right of the remaining body, and a
        ' circle in the bitmap color, offset one pixel up and left, rounds the inside of that
        ' notch.
        gr.FillRectangle(New SolidBrush(GameBackColor), bm.Width - 2 * pctsize, bm.Height - pctsize, pctsize, pctsize)
        gr.FillEllipse(New SolidBrush(color), bm.Width - (3 * pctsize) - 1, bm.Height - (2 * pctsize) - 1, 2 * pctsize, 2 * pctsize)

        gr.DrawString("MENU", fntarial, New SolidBrush(Color.White), 7, 0)
        gr.Dispose()
        Return bm
    End Function
#End Region

#Region "Form Loading and Main Program Code and Features Initialization"
    ''' <summary>
    ''' Returns False only when the OS major version is below 5; the result switches on the gradient
    ''' fills in DrawPlayerScoreSheet.
    ''' </summary>
    Private Function isWM5() As Boolean
        Dim bolRet As Boolean = True
        If Environment.OSVersion.Version.Major() < 5 Then
            bolRet = False
        End If
        Return bolRet
    End Function
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bolWM5 = isWM5()
        FullForm()
        ' Derives the scale factor from a 240-pixel-wide base: a 480-wide screen gives 2. Anything
        ' wider is capped at 2 and the form is forced to 480 x 640 so the scaled layout fits.
        SF = CInt(Me.Width / 240)
        If SF > 2 Then
            SF = 2
            Me.Width = 480
            Me.Height = 640
        End If

        ExtDice0 = CheckExtDice0()

        'label settings
        SetBoxScoreColor(txtS1, c1Color) 'PLayer 1
        SetBoxScoreColor(txtDB1, c2Color) 'Player 2
        SetBoxScoreColor(txtT1, C3Color) 'Multiplayer aggregate - used in 3+ player option only.

        'label Color Indicators on Screen
        pnlSTi.BackColor = Color.FromArgb(c1Color.R, c1Color.G - 60, c1Color.B - 60)
        pnlDTi.BackColor = Color.FromArgb(c2Color.R, c2Color.G - 60, c2Color.B - 60)
        pnlTTi.BackColor = Color.FromArgb(C3Color.R, C3Color.G - 60, C3Color.B - 60)

        Panel8.BackColor = pnlSTi.BackColor
        Panel13.BackColor = pnlDTi.BackColor
        Panel15.BackColor = pnlTTi.BackColor

        Panel10.BackColor = pnlSTi.BackColor
        Panel20.BackColor = pnlDTi.BackColor
        Panel22.BackColor = pnlTTi.BackColor

        'Fullhouse - Big Score at Top.
        Panel17.BackColor = Color.FromArgb(BLColor.R, BLColor.G - 60, BLColor.B - 60)

        Panel23.BackColor = System.Drawing.Color.Red

        'Trip Score Panels
        pnlTripLabels.BackColor = Me.GameBackColor
        pnlTripTotals.Size = New Size(pnlTripTotals.Width, 18 * SF)
        pnlTripTotals.BackColor = Me.GameBackColor

        pnlSBi.BackColor = Color.FromArgb(c1Color.R, c1Color.G - 30, c1Color.B - 30)
        pnlDBi.BackColor = Color.FromArgb(c2Color.R, c2Color.G - 30, c2Color.B - 30)
        pnlTBi.BackColor = Color.FromArgb(C3Color.R, C3Color.G - 30, C3Color.B - 30)


        'Display setttings
        If SetSettings("Read") = False Then
            SetDefaults("Player 1", "Player 2", "DEFAULT", False, False)
        End If

        ' arrScores gets rows 0 to Panel and columns 0 to 15; the code here uses rows from 1 up
        ' and the first intCategories columns.
        Panel = TripPanels * intPlayers
        ReDim arrScores(Panel, 15)
        FormInit()
        ' Under Mono, adding the round button paints the form at once, so it comes after the ReDim.
        MakeRoundButton(btnRoll)

        ' A resumed game first resets every score to -1, then applies the saved values and roll
        ' count, then recomputes the per-panel totals from them.
        If ReadSaveFile(SaveFile) = True Then
            SetArrayInitValues()
            SetSavedDelegates(arrSaved)
            SetPrevious(arrSaved)
            DrawRolls(intRollCount)
            TripScoresInit()
        End If
        ' Nothing can be undone until a score is entered, on a fresh start as on a resumed one.
        mnuUndo.Enabled = False

        Dim intHold, i, j As Integer
        ' Visit each player's turn once so every sheet gets populated and drawn, and read whether
        ' that player is finished while his own sheet is shown; then restore the saved turn.
        intHold = intPlayerTurn
        For i = 1 To intPlayers
            intPlayerTurn = i
            GoToTurn()
            bolPlayersFin(i) = CheckCompleted(i)
        Next
        intPlayerTurn = intHold

        Dim bolGameOver As Boolean
        bolGameOver = True
        For j = 1 To intPlayers
            If Not bolPlayersFin(j) Then
                bolGameOver = False
                Exit For
            End If
        Next

        ShowMultiPanels()

        ' ChangeTurn adds one before showing a player, so stepping back first makes it resume with
        ' the saved player: a saved turn of 1 becomes 0 and returns to 1. If that player is
        ' finished, ChangeTurn moves on or ends the game.
        intPlayerTurn = intPlayerTurn - 1
        If bolGameOver Then
            btnRoll.Enabled = False
        End If
        ChangeTurn()
        GoToTurn()

        CreateGradientButtons(btnMenu)
    End Sub

    ''' <summary>
    ''' Besides resetting scores and dice, the ResetDice call ends in ChangeTurn, so initialising
    ''' also advances intPlayerTurn by one, with wrap-around, and paints that turn.
    ''' </summary>
    Private Sub FormInit()
        SetArrayInitValues()
        ResetDice()
        Randomize()
        btnRoll.Enabled = True
    End Sub
    ''' <summary>
    ''' Swaps the given button for a GradientFilledButton with the same location, name, size, tab
    ''' index and text, filled red to yellow top to bottom. Clicks are wired to btnMenu_Click, and
    ''' the original is removed from Controls.
    ''' </summary>
    Private Sub CreateGradientButtons(ByVal MyButton As Button)
        gfbutton = New GradientFilledButton
        gfbutton.Location = New System.Drawing.Point(MyButton.Location.X, MyButton.Location.Y)
        gfbutton.Name = MyButton.Name
        gfbutton.Size = New System.Drawing.Size(MyButton.Size.Width, MyButton.Size.Height)
        gfbutton.TabIndex = MyButton.TabIndex
        gfbutton.Text = MyButton.Text
        AddHandler gfbutton.Click, AddressOf btnMenu_Click

        gfbutton.StartColor = System.Drawing.Color.Red
        gfbutton.EndColor = System.Drawing.Color.Yellow
        gfbutton.FillDirection = GradientFill.FillDirection.TopToBottom

        Me.Controls.Remove(MyButton)
        Me.Controls.Add(gfbutton)
    End Sub
    Private Sub FullForm()
        Me.WindowState = FormWindowState.Maximized
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.ControlBox = False
        Me.Menu = Nothing
    End Sub

    ''' <summary>
    ''' Sums each panel's first intCategories scores, skipping the -1 that marks an unplayed slot,
    ''' and hands the total to SetTripScores: scores 3, -1 and 9 give 12. The bonus slot is
    ''' included.
    ''' </summary>
    Private Sub TripScoresInit()
        Dim scores(intCategories - 1) As Integer
        Dim intTotal, I, J As Integer
        For I = 1 To Panel
            intTotal = 0
            For J = 0 To intCategories - 1
                scores(J) = arrScores(I, J)
                If scores(J) >= 0 Then
                    intTotal = intTotal + scores(J)
                End If
            Next J
            SetTripScores(intTotal, I)
        Next I
    End Sub

#End Region

#Region "Game Functionality"

    ''' <summary>
    ''' Also sets CPName as a side effect. Turn 1 gets player 1's name and color, and every other
    ''' turn number gets player 2's.
    ''' </summary>
    Private Function SetPlayerTurnColor() As Color
        Dim r As Color
        If intPlayerTurn = 1 Then
            CPName = P1Name
            r = P1Color
        Else
            CPName = P2Name
            r = P2Color
        End If
        Return r
    End Function

    ''' <summary>
    ''' Colors every TextBox that shares the given control's parent, not just that control; the
    ''' exact type check skips subclasses of TextBox.
    ''' </summary>
    Private Sub SetBoxScoreColor(ByVal TextBoxName As Control, ByVal clrBack As Color)
        Dim txtName As Control
        Dim i As Integer = 0
        For Each txtName In TextBoxName.Parent.Controls
            If txtName.GetType Is GetType(TextBox) Then
                CType(txtName, TextBox).BackColor = clrBack
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the turn marker in the player's color: a 3-pixel frame around the form below the
    ''' badge, then a pill-shaped badge with CPName in black, then the player's gradient score
    ''' sheet. At SF 1 the frame top is CInt(27.5) = 28, shifted up and left by one pixel, and the
    ''' badge is a 63 x 19 bar from x 15 with 18-pixel end circles at x 6 and 69.
    ''' </summary>
    Private Sub SetPlayerTurn(ByVal Color As Color)
        Dim g As Graphics = Me.CreateGraphics
        Dim txtBrush, BKbrush, txtBrush2 As Brush
        Dim bAlt As Color

        txtBrush = New SolidBrush(Color)

        bAlt = System.Drawing.Color.FromArgb(Math.Abs(255 - Color.R), Math.Abs(255 - Color.G), Math.Abs(255 - Color.B))

        txtBrush2 = New SolidBrush(System.Drawing.Color.Black)

        BKbrush = New SolidBrush(C3Color)

        Dim d1 As New SolidBrush(System.Drawing.Color.Black)
        Dim pfnt As Font
        pfnt = New Font("Arial", 9, FontStyle.Bold)

        Dim pn As New Pen(System.Drawing.Color.Red)
        Dim rngrid As New Pen(System.Drawing.Color.Black)

        Dim LilCircle As Pen
        LilCircle = New Pen(Color, 3)

        Dim offsetx, Xloc, Yloc, rad As Integer
        offsetx = 0
        If SF = 1 Then offsetx = 1
        Xloc = 6

        Yloc = 9 + 9

        rad = 9
        Dim Sizex As Integer = 72 + 9
        Dim Sizey As Integer = 20
        g.DrawRectangle(LilCircle, 1 - offsetx, CInt((Yloc + rad + 0.5) * SF) - offsetx, Me.Width - 2 * SF, Me.Height - CInt((Yloc + rad + 1.5) * SF) - offsetx)

        g.FillRectangle(txtBrush, (Xloc + rad) * SF, Yloc * SF, (Sizex - 2 * rad) * SF, (Sizey - 1) * SF)
        g.FillEllipse(txtBrush, Xloc * SF, Yloc * SF, 2 * rad * SF, 2 * rad * SF)
        g.FillEllipse(txtBrush, (Xloc - 2 * rad + Sizex) * SF, Yloc * SF, 2 * rad * SF, 2 * rad * SF)
        g.DrawString(CPName, pfnt, txtBrush2, (Xloc + rad) * SF, (Yloc + 2) * SF)
        g.Dispose() : txtBrush.Dispose() : txtBrush2.Dispose() : BKbrush.Dispose() : d1.Dispose() : pfnt.Dispose() : pn.Dispose() : rngrid.Dispose() : LilCircle.Dispose()
        DrawPlayerScoreSheet()

    End Sub

    ''' <summary>
    ''' Reads the color first because SetPlayerTurnColor sets CPName, which SetPlayerTurn draws. In
    ''' a two-player game with a single trip panel, only the current player's panel stays enabled.
    ''' </summary>
    Private Sub GoToTurn()
        Dim PlayerColor As Color = SetPlayerTurnColor()

        If intPlayers = 2 Then
            If intPlayerTurn = 2 Then
                If TripPanels = 1 Then
                    Panel1.Enabled = False
                    Panel5.Enabled = True
                End If
            Else
                If TripPanels = 1 Then
                    Panel1.Enabled = True
                    Panel5.Enabled = False
                End If
            End If
        End If

        PopulateForm()
        SetPlayerTurn(PlayerColor)
    End Sub

    Private Sub SetArrayInitValues()
        Dim j, i As Integer
        For j = 1 To Panel
            For i = 0 To intCategories - 1
                'can't use 0 as a default in case of legit points being mad in the category. So to know 
                'that a category has not been played in you set it to -1.
                arrScores(j, i) = -1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Ends a turn: clears the roll count and dice values, marks all five dice to roll, shows the
    ''' blank die image, and records whether the current player has now filled every box before
    ''' passing the turn on.
    ''' </summary>
    Private Sub ResetDice()
        intRollCount = 0

        DrawRolls(intRollCount)

        btnRoll.Enabled = True
        intD1 = 0
        intD2 = 0
        intD3 = 0
        intD4 = 0
        intD5 = 0

        bolRollD1 = True
        bolRollD2 = True
        bolRollD3 = True
        bolRollD4 = True
        bolRollD5 = True
        pbxD1.Image = GetPicture(0)
        pbxD2.Image = GetPicture(0)
        pbxD3.Image = GetPicture(0)
        pbxD4.Image = GetPicture(0)
        pbxD5.Image = GetPicture(0)

        ' Lets the blank dice images paint before the turn moves on. Refresh paints without
        ' running queued input, so a score box's own mouse-up is not taken inside its GotFocus.
        Me.Refresh()
        btnRoll.Focus()
        If CheckCompleted(intPlayerTurn) = True Then
            bolPlayersFin(intPlayerTurn) = True
        End If
        ChangeTurn()
    End Sub

    ''' <summary>
    ''' Moves to the next player with wrap-around. If that player is finished and others are not,
    ''' ResetDice calls back here, so finished players are skipped. With three players and player 2
    ''' finished, turn 1 passes through 2 and lands on 3.
    ''' </summary>
    Private Sub ChangeTurn()
        Dim bolFinished As Boolean = False

        intPlayerTurn = intPlayerTurn + 1
        If intPlayerTurn > intPlayers Then
            intPlayerTurn = 1
        End If

        If Not bolPlayersFin(intPlayerTurn) Then
            GoToTurn()
        Else
            If IsGameOver() Then
                GameOver()
            Else
                ResetDice()
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only when every player from 1 to intPlayers is marked finished; with no players the
    ''' loop never runs and the result stays True.
    ''' </summary>
    Private Function IsGameOver() As Boolean
        Dim bolret As Boolean
        bolret = True
        Dim i As Integer
        For i = 1 To intPlayers
            If bolPlayersFin(i) = False Then
                bolret = False
                Exit For
            End If
        Next i
        Return bolret
    End Function

#End Region

    ''' <summary>
    ''' With three trip panels all three score boxes must pass the check whatever the player.
    ''' Otherwise player 1 checks txtS1 and player 2 txtDB1, and any other player number counts as
    ''' completed. A True from CheckEmptyFormValues marks the sheet as not completed.
    ''' </summary>
    Private Function CheckCompleted(ByVal intPlayer As Integer) As Boolean
        Dim booret As Boolean = True
        If TripPanels = 3 Then
            If CheckEmptyFormValues(txtS1) Then booret = False
            If CheckEmptyFormValues(txtDB1) Then booret = False
            If CheckEmptyFormValues(txtT1) Then booret = False
        Else
            Select Case intPlayer
                Case 1
                    If CheckEmptyFormValues(txtS1) Then booret = False
                Case 2
                    If CheckEmptyFormValues(txtDB1) Then booret = False
            End Select
        End If
        Return booret
    End Function
End Class
