<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Main
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared Private and without WithEvents, so unlike the controls below it cannot be named in
    ''' a Handles clause, and code outside this class cannot reach it.
    ''' </summary>
    Private mainMenu1 As System.Windows.Forms.MainMenu
    ''' <summary>
    ''' Friend fields can be read by any code in the same assembly. Assigning a new object to a
    ''' WithEvents field detaches Handles-clause handlers from the old object and attaches them to
    ''' the new one, so a control replaced at run time keeps its events wired.
    ''' </summary>
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewScores As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents btnRoll As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pbxD5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxD4 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxD3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxD2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbxD1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlTripLabels As System.Windows.Forms.Panel
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblSS As System.Windows.Forms.Label
    Friend WithEvents lblFH As System.Windows.Forms.Label
    Friend WithEvents lbl4K As System.Windows.Forms.Label
    Friend WithEvents pbxTitle As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlSTo As System.Windows.Forms.Panel
    Friend WithEvents pnlSTi As System.Windows.Forms.Panel
    Friend WithEvents lblSTo As System.Windows.Forms.Label
    Friend WithEvents pnlSB As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents lblSTT As System.Windows.Forms.Label
    Friend WithEvents pnlSBi As System.Windows.Forms.Panel
    Friend WithEvents lblSB As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the first of three parallel groups of fifteen text boxes. The S, DB and T groups use
    ''' the same suffixes in the same order (To, CH, YZ, LS, SS, FH, 4K, 3K, B, then 6 down to 1),
    ''' so each field here has a matching name in the other two groups.
    ''' </summary>
    Friend WithEvents txtSTo As System.Windows.Forms.TextBox
    Friend WithEvents txtSCH As System.Windows.Forms.TextBox
    Friend WithEvents txtSYZ As System.Windows.Forms.TextBox
    Friend WithEvents txtSLS As System.Windows.Forms.TextBox
    Friend WithEvents txtSSS As System.Windows.Forms.TextBox
    Friend WithEvents txtSFH As System.Windows.Forms.TextBox
    Friend WithEvents txtS4K As System.Windows.Forms.TextBox
    Friend WithEvents txtS3K As System.Windows.Forms.TextBox
    Friend WithEvents txtSB As System.Windows.Forms.TextBox
    Friend WithEvents txtS6 As System.Windows.Forms.TextBox
    Friend WithEvents txtS5 As System.Windows.Forms.TextBox
    Friend WithEvents txtS4 As System.Windows.Forms.TextBox
    Friend WithEvents txtS3 As System.Windows.Forms.TextBox
    Friend WithEvents txtS2 As System.Windows.Forms.TextBox
    Friend WithEvents txtS1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pnlDti As System.Windows.Forms.Panel
    Friend WithEvents lblDTo As System.Windows.Forms.Label
    ''' <summary>
    ''' Declared as a Panel like its neighbours pnlDBi and pnlDti, even though its prefix differs
    ''' from theirs.
    ''' </summary>
    Friend WithEvents pblDBo As System.Windows.Forms.Panel
    Friend WithEvents pnlDBi As System.Windows.Forms.Panel
    Friend WithEvents lblDB As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblDTT As System.Windows.Forms.Label
    Friend WithEvents txtDBTo As System.Windows.Forms.TextBox
    Friend WithEvents txtDBCH As System.Windows.Forms.TextBox
    Friend WithEvents txtDBYZ As System.Windows.Forms.TextBox
    Friend WithEvents txtDBLS As System.Windows.Forms.TextBox
    Friend WithEvents txtDBSS As System.Windows.Forms.TextBox
    Friend WithEvents txtDBFH As System.Windows.Forms.TextBox
    Friend WithEvents txtDB4K As System.Windows.Forms.TextBox
    Friend WithEvents txtDB3K As System.Windows.Forms.TextBox
    Friend WithEvents txtDBB As System.Windows.Forms.TextBox
    Friend WithEvents txtDB6 As System.Windows.Forms.TextBox
    Friend WithEvents txtDB5 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Visual Basic names are not case-sensitive, so txtdb4 is the same identifier as txtDB4. A
    ''' reference spelled either way reaches this field, and no second field named txtDB4 could be
    ''' declared.
    ''' </summary>
    Friend WithEvents txtdb4 As System.Windows.Forms.TextBox
    Friend WithEvents txtDB3 As System.Windows.Forms.TextBox
    Friend WithEvents txtDB2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDB1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents pnlTTo As System.Windows.Forms.Panel
    Friend WithEvents pnlTTi As System.Windows.Forms.Panel
    Friend WithEvents lblTTo As System.Windows.Forms.Label
    Friend WithEvents pnlTBO As System.Windows.Forms.Panel
    Friend WithEvents pnlTBi As System.Windows.Forms.Panel
    Friend WithEvents lblTB As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents lblTTT As System.Windows.Forms.Label
    Friend WithEvents txtTTo As System.Windows.Forms.TextBox
    Friend WithEvents txtTCH As System.Windows.Forms.TextBox
    Friend WithEvents txtTYZ As System.Windows.Forms.TextBox
    Friend WithEvents txtTLS As System.Windows.Forms.TextBox
    Friend WithEvents txtTSS As System.Windows.Forms.TextBox
    Friend WithEvents txtTFH As System.Windows.Forms.TextBox
    Friend WithEvents txtT4K As System.Windows.Forms.TextBox
    Friend WithEvents txtT3K As System.Windows.Forms.TextBox
    Friend WithEvents txtTB As System.Windows.Forms.TextBox
    Friend WithEvents txtT6 As System.Windows.Forms.TextBox
    Friend WithEvents txtT5 As System.Windows.Forms.TextBox
    Friend WithEvents txtT4 As System.Windows.Forms.TextBox
    Friend WithEvents txtT3 As System.Windows.Forms.TextBox
    Friend WithEvents txtT2 As System.Windows.Forms.TextBox
    Friend WithEvents txtT1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlTripTotals As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents lblTripTotal As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents lblTTotal As System.Windows.Forms.Label
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents lblDBTotal As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents lblSTotal As System.Windows.Forms.Label
    Friend WithEvents pnlMsg As System.Windows.Forms.Panel
    Friend WithEvents pnlMsgTitle As System.Windows.Forms.Panel
    Friend WithEvents btnMsgClose As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents lblMsgTitle As System.Windows.Forms.Label

#Region " Public Variables "
#Region " Fix for (style themes) multiple player panels "
    ''' <summary>
    ''' These String fields hold Nothing until code assigns them, so calling a member such as Length
    ''' on one before then throws NullReferenceException.
    ''' </summary>
    Private m_p1name As String
    Private m_p2name As String
    Private m_CPname As String
    ''' <summary>
    ''' Int32 and Integer name the same type in Visual Basic. This counter starts at 1, unlike the
    ''' Integer totals below, which take the default of 0.
    ''' </summary>
    Private TripPanels As Int32 = 1
    ''' <summary>
    ''' These paths are worked out once, when the form is built, from the file the running assembly
    ''' was loaded from.
    ''' </summary>
    Dim fullappname As String = System.Reflection.Assembly.GetExecutingAssembly().Location
    ''' <summary>
    ''' Field initializers run in the order they are written. fullappname must stay above this line,
    ''' and fullappPath must stay above the file paths. If fullappPath were moved below them, it
    ''' would still be Nothing when Path.Combine runs, and Path.Combine throws ArgumentNullException
    ''' for a Nothing argument.
    ''' </summary>
    Dim fullappPath As String = System.IO.Path.GetDirectoryName(fullappname)
    ''' <summary>
    ''' skinPath starts as the literal text DEFAULT rather than a folder path built from
    ''' fullappPath.
    ''' </summary>
    Dim skinPath As String = "DEFAULT"
    ''' <summary>
    ''' The save, high-score and option files all sit in the application's folder.
    ''' </summary>
    Dim SaveFile As String = IO.Path.Combine(fullappPath, "sav0")
    ''' <summary>
    ''' Path.Combine inserts the directory separator itself, so a folder of C:\Game gives
    ''' C:\Game\hsco whether or not fullappPath ends with a backslash.
    ''' </summary>
    Dim HSFile As String = IO.Path.Combine(fullappPath, "hsco")
    Dim OptFile As String = IO.Path.Combine(fullappPath, "opt")
#End Region

    ''' <summary>
    ''' These four totals take the Integer default of 0 when the form is created, so any sum built
    ''' on them starts from zero.
    ''' </summary>
    Private intTop As Integer
    Private intbot As Integer
    Private intBonus As Integer
    Private intTotal As Integer

    '//Dice Game Run Variables
    Dim intRollCount As Integer = 0
    ''' <summary>
    ''' All five roll flags start True, so the first roll throws every die.
    ''' </summary>
    Dim bolRollD1 As Boolean = True
    Dim bolRollD2 As Boolean = True
    Dim bolRollD3 As Boolean = True
    Dim bolRollD4 As Boolean = True
    Dim bolRollD5 As Boolean = True
    ''' <summary>
    ''' bolExtDice0 starts False and ExtDice0 holds Nothing until a Bitmap is assigned to it, so
    ''' passing ExtDice0 to a drawing call before then would throw ArgumentNullException.
    ''' </summary>
    Dim bolExtDice0 As Boolean = False
    Dim ExtDice0 As Bitmap

    '//Records the Dice Values for checking if saved
    Dim intD1 As Integer
    ''' <summary>
    ''' Like intD1, these take the Integer default of 0 until code stores a value in them.
    ''' </summary>
    Dim intD2 As Integer
    Dim intD3 As Integer
    Dim intD4 As Integer
    Dim intD5 As Integer

    '//Panel Variable To Check for maximum number of panels
    Dim Panel As Integer

    '//Score Arrays To Hold Score Data
    Dim arrSaved(1, 15) As Integer
    ''' <summary>
    ''' Left unsized, so it stays Nothing until an array is assigned to it.
    ''' </summary>
    Dim arrPrevious(,) As Integer
    ''' <summary>
    ''' One row of sixteen entries (0 to 15), the same column count as each row of arrSaved.
    ''' </summary>
    Dim arrScores(0, 15) As Integer
#Region " Multi Panels Fix "
    ''' <summary>
    ''' Three rows (0 to 2) of five entries (0 to 4), 15 values in all.
    ''' </summary>
    Dim arrTripScores(2, 4) As Integer
#End Region
    ''' <summary>
    ''' The game starts with one player, and that player has the first turn.
    ''' </summary>
    Dim intPlayers As Integer = 1
    Dim intPlayerTurn As Integer = 1
    ''' <summary>
    ''' Declared without a size, so both arrays are Nothing until an array is assigned to them.
    ''' Reading an element, or calling UBound on either, before then throws.
    ''' </summary>
    Dim aPL() As String
    Dim aPT() As String

    ' Colors
    Dim c1Color As Color = Color.FromArgb(245, 240, 167)
    ''' <summary>
    ''' FromArgb with three arguments sets alpha to 255, so all three of these colours are fully
    ''' opaque.
    ''' </summary>
    Dim c2Color As Color = Color.FromArgb(250, 216, 96)
    Dim C3Color As Color = Color.FromArgb(245, 182, 167)

    Dim GameBackColor As Color = Color.DarkRed
#Region " Multi Panels Fix "
    Dim TLColor As Color = Color.PaleGoldenrod
    Dim BLColor As Color = Color.Khaki
#End Region
    Dim P1Color As Color = Color.Orange
    Dim P2Color As Color = Color.Yellow
    '//Option Values
    Dim SF As Integer = 1
#Region " Multi Panels Fix "
    ''' <summary>
    ''' SF is declared and initialised just above, so when this initializer runs SF is 1 and
    ''' xPanelLocation becomes 88 times 1, which is 88. The product is computed once, so a later
    ''' change to SF leaves xPanelLocation at 88 until code assigns it again.
    ''' </summary>
    Dim xPanelLocation As Integer = 88 * SF
#End Region
    ''' <summary>
    ''' Three flags, indexes 0 to 2.
    ''' </summary>
    Dim bolPlayersFin(2) As Boolean
    ''' <summary>
    ''' Both flags start False, so neither option is on when the form is first created.
    ''' </summary>
    Dim BolYWild As Boolean = False
    Dim BolYBonus As Boolean = False
    ''' <summary>
    ''' The field holds Nothing until code creates a GradientFilledButton and assigns it, so members
    ''' of gfbutton cannot be used before then.
    ''' </summary>
    Dim gfbutton As GradientFilledButton

#Region " Multi Panels Fix "
    ''' <summary>
    ''' With no initializer, this flag takes the Boolean default of False.
    ''' </summary>
    Dim bolWM5 As Boolean
#End Region
#End Region

    ''' <summary>
    ''' InitializeComponent must run before anything reads the controls above, because until then
    ''' the WithEvents fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode marks this method as not user code, so with Just My Code enabled the
    ''' debugger steps over it instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may be Nothing, so it is checked first; when disposing is False the call
        ' comes from the finalizer, and the contained objects are not touched.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes each component that was added to it, so everything
            ' created with components as its container is released in this one call.
            components.Dispose()
        End If
        ' The base form's Dispose runs on both paths, so its own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub
End Class
