Imports System.Reflection

''' <summary>
''' Drives the program's Main form as a player does: the round Roll button, dice clicks, score boxes
''' taking focus, the menu and the dialogs it opens.
''' </summary>
Public Module TestGame

    Public ReadOnly Folder As String = IO.Path.GetDirectoryName(GetType(Main).Assembly.Location)
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function Open(Optional ByVal keepFiles As Boolean = False) As Main
        If Not keepFiles Then
            For Each name As String In New String() {"sav0", "opt", "hsco"}
                IO.File.Delete(IO.Path.Combine(Folder, name))
            Next
        End If
        Dim frm As New Main()
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Public Function GetField(ByVal frm As Object, ByVal name As String) As Object
        Return frm.GetType().GetField(name, Flags).GetValue(frm)
    End Function

    Public Sub SetField(ByVal frm As Object, ByVal name As String, ByVal value As Object)
        frm.GetType().GetField(name, Flags).SetValue(frm, value)
    End Sub

    Public Sub Click(ByVal ctl As Control)
        GetType(Control).GetMethod("OnClick", Flags).Invoke(ctl, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Taps the round Roll button that replaces btnRoll: it takes the focus and is clicked.</summary>
    Public Sub Roll(ByVal frm As Main)
        Dim btn As PictureButton = frm.Controls.OfType(Of PictureButton)().Single()
        btn.Focus()
        Click(btn)
    End Sub

    ''' <summary>Rolls once, then puts the given faces on the dice.</summary>
    Public Sub RollAs(ByVal frm As Main, ByVal ParamArray faces() As Integer)
        Roll(frm)
        For i As Integer = 0 To 4
            SetField(frm, "intD" & (i + 1), faces(i))
        Next
    End Sub

    ''' <summary>Scores a box the way a tap does: the box takes the focus.</summary>
    Public Sub Score(ByVal box As TextBox)
        box.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>Runs answer on the first open form of type T while show (which opens it modally) runs.</summary>
    Public Sub OnDialog(Of T As Form)(ByVal show As Action, ByVal answer As Action(Of T))
        Dim timer As New Timer()
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   Dim dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If dlg IsNot Nothing AndAlso dlg.Visible Then
                                       timer.Stop()
                                       answer(dlg)
                                   End If
                               End Sub
        timer.Start()
        show()
        timer.Dispose()
    End Sub

End Module

Public Module Sheet

    Public Function SColumn(ByVal frm As Main) As TextBox()
        Return {frm.txtS1, frm.txtS2, frm.txtS3, frm.txtS4, frm.txtS5, frm.txtS6, frm.txtS3K, frm.txtS4K, frm.txtSFH, frm.txtSSS, frm.txtSLS, frm.txtSYZ, frm.txtSCH}
    End Function

    Public Function DBColumn(ByVal frm As Main) As TextBox()
        Return {frm.txtDB1, frm.txtDB2, frm.txtDB3, frm.txtdb4, frm.txtDB5, frm.txtDB6, frm.txtDB3K, frm.txtDB4K, frm.txtDBFH, frm.txtDBSS, frm.txtDBLS, frm.txtDBYZ, frm.txtDBCH}
    End Function

    Public Function TColumn(ByVal frm As Main) As TextBox()
        Return {frm.txtT1, frm.txtT2, frm.txtT3, frm.txtT4, frm.txtT5, frm.txtT6, frm.txtT3K, frm.txtT4K, frm.txtTFH, frm.txtTSS, frm.txtTLS, frm.txtTYZ, frm.txtTCH}
    End Function

    ''' <summary>Opens Options, sets what is given and closes it with New Game or OK.</summary>
    Public Sub SetOptions(ByVal frm As Main, ByVal panels As Integer, ByVal players As Integer, Optional ByVal p1 As String = Nothing, Optional ByVal newGame As Boolean = True)
        TestGame.OnDialog(Of frmGridView)(Sub() frm.mnuOptions.PerformClick(),
            Sub(dlg)
                If p1 IsNot Nothing Then dlg.txtP1N.Text = p1
                dlg.TripCount = panels
                dlg.Players = players
                If newGame Then dlg.btnNewGame.PerformClick() Else dlg.btnOK.PerformClick()
            End Sub)
        Application.DoEvents()
    End Sub

End Module
