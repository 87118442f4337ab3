''' <summary>
''' Shows an About window whose background and text are drawn by hand in Paint. Load reads a JPEG
''' embedded in the running assembly into a field. Each Paint stretches that bitmap over the client
''' area, then draws an orange border and fixed text placed by a DPI scale factor. Load must run
''' first, because Paint uses the bitmap without checking it.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private backgroundimage As Bitmap

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DrawBackground()
    End Sub
    Private Sub DrawBackground()
        Dim s As String = Reflection.Assembly.GetExecutingAssembly.FullName.ToString
        ' The first comma-separated part of the assembly's full name is its simple name, which
        ' prefixes the embedded resource name.
        Dim info() As String = Split(s, ",")
        backgroundimage = New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(info(0) & ".Image1.jpg"))
    End Sub

    Private Sub frmAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Assigning the Double ratio to an Integer rounds it: 96 DPI gives 1, 120 gives 1.25→1,
        ' and 144 gives 1.5→2.
        Dim m As Integer = e.Graphics.DpiX / 96
        If m > 2 Then m = 2
        Dim g As Graphics = e.Graphics
        e.Graphics.DrawImage(backgroundimage, Me.ClientRectangle, New Rectangle(0, 0, backgroundimage.Width, backgroundimage.Height), GraphicsUnit.Pixel)
        Dim p As New Pen(Color.Orange)
        Dim f1, f2, f3, T As Font
        f1 = New Font("Arial", 9, FontStyle.Regular)
        f2 = New Font("Arial", 8, FontStyle.Italic)
        f3 = New Font("Arial", 9, FontStyle.Regular)
        T = New Font("Arial", 18, FontStyle.Bold)
        Dim b As New SolidBrush(Color.Orange)
        Dim b2 As New SolidBrush(Color.Red)
        ' Four one-pixel rectangles, each inset one pixel more, form a 4-pixel border. The -1
        ' keeps the right and bottom edges visible.
        For a As Int32 = 0 To 3
            g.DrawRectangle(p, a, a, ClientSize.Width - 1 - 2 * a, ClientSize.Height - 1 - 2 * a)
        Next
        g.DrawString("TripYzee!", T, b, 48 * m, 16 * m)
        g.DrawString("Created by: Jane D.", f3, b2, 16 * m + 0, 48 * m)
        g.DrawString("www.dicegames.example/index.html", f2, b2, 5 * m, 72 * m)
        g.DrawString("Version: 2.0.2 - 05/06/2008", f3, b2, 16 * m + 0, 96 * m)
        g.DrawString("FREEWARE", f1, b2, 77 * m, 120 * m)
        g.DrawString("A Sample Studio Product", f2, b2, 77 * m, 132 * m)
        g.DrawString("Thanks to Sam B. for the Red Dice!", f2, b2, 5 * m, 156 * m)
        ' These pens, brushes and fonts are created on every Paint, so they are released here.
        p.Dispose() : f1.Dispose() : f2.Dispose() : f3.Dispose() : T.Dispose() : b.Dispose() : b2.Dispose()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
