''' <summary>
''' Shows the stored high scores for two games and, when DisplayTripScores is set, two teams'
''' per-round scores with their totals. The caller must set DisplayTripScores before the form loads,
''' because the Load handler uses it to decide whether to shrink the layout and ValueLoad uses it to
''' decide whether to fill the team fields. On load, the form resizes first and then fills the
''' high-score labels from ReadHiScores. The Paint handler draws an orange frame and btnClose closes
''' the form.
''' </summary>
Public Class frmScores

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds two teams, each with a name and three round scores; ValueLoad shows each round and
    ''' their sum.
    ''' </summary>
    Public Structure Scores
        Dim Name1 As String
        Dim SScore1 As Int32
        Dim DScore1 As Int32
        Dim TScore1 As Int32
        Dim Name2 As String
        Dim SScore2 As Int32
        Dim DScore2 As Int32
        Dim TScore2 As Int32
    End Structure
    Dim fullappname As String = System.Reflection.Assembly.GetExecutingAssembly().Location
    Dim fullappPath As String = System.IO.Path.GetDirectoryName(fullappname)
    Dim HiScoreFile As String = IO.Path.Combine(fullappPath, "hsco")
    Dim TopScoreFile As String = IO.Path.Combine(fullappPath, "tsco")
    Dim Names(2) As String
    Dim Score(10) As Int32
    Dim b_display As Boolean

#Region " Properties "
    Property DisplayTripScores() As Boolean
        Get
            Return b_display
        End Get
        Set(ByVal Value As Boolean)
            b_display = Value
        End Set
    End Property

    Private pSF As Integer
    Property SF() As Integer
        Get
            Return pSF
        End Get
        Set(ByVal Value As Integer)
            pSF = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Does nothing unless DisplayTripScores is true. The Int32 values are converted implicitly to
    ''' label text, so scores of 5, 7 and 9 show a total of 21.
    ''' </summary>
    Public Sub ValueLoad(ByVal Sc As Scores)
        If DisplayTripScores Then
            lblT1Name.Text = Sc.Name1
            lblT2Name.Text = Sc.Name2
            txt11.Text = Sc.SScore1
            txt12.Text = Sc.DScore1
            txt13.Text = Sc.TScore1
            txt1Total.Text = (Sc.SScore1 + Sc.DScore1 + Sc.TScore1)
            txt21.Text = Sc.SScore2
            txt22.Text = Sc.DScore2
            txt23.Text = Sc.TScore2
            txt2Total.Text = (Sc.SScore2 + Sc.DScore2 + Sc.TScore2)
        End If
    End Sub
    Private Sub frmScores_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormSize(DisplayTripScores)
        HiScoreLoad()
    End Sub
    Private Sub HiScoreLoad()
        ' Index 0 is the Y name, 1 the Y score, 2 the T name and 3 the T score.
        Dim NameScore() As String = ReadHiScores("Y")
        lblYName.Text = NameScore(0)
        lblYScore.Text = NameScore(1)
        lblTName.Text = NameScore(2)
        lblTScore.Text = NameScore(3)
    End Sub

    Private Sub FormSize(ByVal ShowTrip As Boolean)
        If Not ShowTrip Then
            ' Without trip scores the height drops to about 60.66%, so 500 becomes 303. Panel6
            ' then takes the hidden Panel1's vertical position and the button sits 12 pixels below
            ' it.
            Me.Size = New Size(Me.Width, Me.Height * 0.6066)
            Me.Panel6.Location = New Point(Me.Panel6.Location.X, Me.Panel1.Location.Y)
            Me.btnClose.Location = New Point(Me.btnClose.Location.X, Me.Panel6.Location.Y + Me.Panel6.Height + 12)
            Me.Panel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only the file's first line is read, split on commas, and its first four fields are copied. A
    ''' shorter line throws on the missing index and the exception is caught. Fields already copied
    ''' are kept and the rest stay empty, so "Ann,42" keeps Ann/42 and defaults the T pair.
    ''' </summary>
    Public Function ReadHiScores(Optional ByVal Game As String = "Y") As String()
        Dim HiScores(10) As String
        Dim loaded As Boolean
        If System.IO.File.Exists(HiScoreFile) Then
            Dim reader As New System.IO.StreamReader(HiScoreFile)
            Try
                Dim str As String
                str = reader.ReadLine()
                Dim Buffer() As String
                Buffer = Split(str, ",")
                Dim count As Int32
                For count = 0 To 3
                    HiScores(count) = Buffer(count)
                Next
                loaded = True
            Catch exc As Exception
                loaded = False
            Finally
                ' Runs whether or not the parse succeeded, so the file is released either way.
                reader.Close()
            End Try
        Else
            HiScores(0) = "Shoe"
            HiScores(1) = "10"
            HiScores(2) = "Snoopy"
            HiScores(3) = "10"
        End If
        ' Each name/score pair is tested by its score field, and an empty score replaces both the
        ' name and the score with the default.
        If HiScores(1) = "" Then
            HiScores(0) = "Shoe"
            HiScores(1) = "10"
        End If
        If HiScores(3) = "" Then
            HiScores(2) = "Snoopy"
            HiScores(3) = "10"
        End If
        Return HiScores
    End Function

    Private Sub frmScores_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim BorderCounter As Int32
        Dim border As Pen = New Pen(Color.Orange)
        ' Draws four rectangles, each inset one more pixel, forming a 4-pixel border. The -1 keeps
        ' the right and bottom edges inside the client area.
        For BorderCounter = 0 To 3
            g.DrawRectangle(border, BorderCounter, BorderCounter, Me.ClientSize.Width - 1 - (2 * BorderCounter), Me.ClientSize.Height - 1 - (2 * BorderCounter))
        Next
        border.Dispose()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
