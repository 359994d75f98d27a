' Each test drives the real Form1: shown as the program shows it, keys raised through its own
' KeyDown/KeyUp events, list.txt and userlist.txt read and written where the program keeps them.
Public Class FormTests
    Implements IDisposable

    ''' <summary>
    ''' list.txt sits next to the test binaries, and the form looks up each picture path relative to
    ''' this same directory.
    ''' </summary>
    ReadOnly sList As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "list.txt")
    ''' <summary>
    ''' The shipped contents are read once per test instance, so Dispose can restore them after
    ''' Start has overwritten list.txt or a test has deleted it.
    ''' </summary>
    ReadOnly sShippedList As String = File.ReadAllText(sList)
    ''' <summary>
    ''' The saved status lives under the per-user application data path, apart from list.txt.
    ''' </summary>
    ReadOnly sUserList As String = Path.Combine(Application.UserAppDataPath, "userlist.txt")
    ''' <summary>
    ''' Every form a test creates is kept here so Dispose can close any that are still open.
    ''' </summary>
    ReadOnly forms As New List(Of Form1)

    Public Sub New()
        ' Each test starts without a saved status, so the form reads list.txt and not a
        ' userlist.txt left over from an earlier test.
        File.Delete(sUserList)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In forms
            ' Closing a form that has data may ask whether to save; answering "No" keeps
            ' userlist.txt from being written during cleanup.
            If Not f.IsDisposed Then Answer("No", AddressOf f.Close)
        Next
        File.WriteAllText(sList, sShippedList)
        File.Delete(sUserList)
    End Sub

    Function Start(ByVal ParamArray lines() As String) As Form1
        ' Called with no lines, Start reuses whatever list.txt currently holds: the shipped file,
        ' or the lines an earlier Start in the same test wrote.
        If lines.Length > 0 Then File.WriteAllLines(sList, lines)
        Dim f As New Form1
        ' Mono loads a picture in the background and refuses a new one before the last is done;
        ' keys typed by a person come slower than that, keys raised here do not.
        f.pic.WaitOnLoad = True
        forms.Add(f)
        f.Show()
        Return f
    End Function

    Sub Send(ByVal f As Form1, ByVal sEvent As String, ByVal k As Keys)
        ' OnKeyDown and OnKeyUp are protected members of Control, so reflection raises them on the
        ' form, and the form's KeyDown/KeyUp handlers run as they would for a real key.
        GetType(Control).GetMethod(sEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
    End Sub

    Sub Press(ByVal f As Form1, ByVal k As Keys)
        Send(f, "OnKeyDown", k)
        Send(f, "OnKeyUp", k)
    End Sub

    ' Runs act while a timer presses sButton on the message box that it opens; returns the box's text.
    Function Answer(ByVal sButton As String, ByVal act As Action) As String
        Dim sText As String = Nothing
        ' The message box runs its own message loop while act is blocked, and this timer ticks
        ' inside that loop, every 50 ms.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied first because clicking the button
                               ' closes the box and changes Application.OpenForms.
                               For Each box In Application.OpenForms.OfType(Of Form).ToList()
                                   ' Any open form that is not a Form1 is taken to be the message
                                   ' box.
                                   If TypeOf box Is Form1 Then Continue For
                                   ' The timer stops before the click so that a later tick cannot
                                   ' act on a second box.
                                   t.Stop()
                                   ' The box text comes from the non-public field msgbox_text of
                                   ' the box's own type.
                                   sText = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                                   box.Controls.OfType(Of Button).First(Function(b) b.Text = sButton).PerformClick()
                               Next
                           End Sub
        t.Start()
        act()
        t.Dispose()
        ' The result stays Nothing when no box opened while act ran.
        Return sText
    End Function

    Function MarkIsGreen(ByVal f As Form1) As Boolean
        ' One pixel of the mark image decides its colour: for example (0,128,0) gives 128 > 0, so
        ' the mark counts as green, and (255,0,0) counts as not green.
        Dim c = CType(f.button.Image, Drawing.Bitmap).GetPixel(8, 8)
        Return c.G > c.R
    End Function

    <Fact>
    Public Sub StartDrawsAPersonFromListTxtOrSaysItIsMissing()
        Dim f = Start()
        ' Joining the hint and the picture path with ";" rebuilds one list.txt line, for example
        ' "Anna;pictures/anna.png".
        Assert.Contains(f.lbl_Hint.Text & ";" & f.pic.ImageLocation, File.ReadAllLines(sList))
        Assert.True(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f.pic.ImageLocation)))
        Assert.False(f.lbl_Hint.Visible)

        File.Delete(sList)
        ' Start goes inside Answer because the missing-file message appears while the form is
        ' being created and shown.
        Assert.EndsWith("list.txt' not found.", Answer("OK", Sub() f = Start()))
        ' Delete with no person loaded must leave the picture empty and raise no error.
        Press(f, Keys.Delete)
        Assert.Null(f.pic.ImageLocation)
        ' Nothing was loaded, so closing neither asks to save nor writes userlist.txt.
        Assert.Null(Answer("Yes", AddressOf f.Close))
        Assert.False(File.Exists(sUserList))

        ' An empty list.txt loads no person at all, so Enter has nothing to check.
        File.WriteAllText(sList, "")
        f = Start()
        Press(f, Keys.Enter)
        Assert.Null(f.pic.ImageLocation)
    End Sub

    <Fact>
    Public Sub AnswerShowsTheMarkAndEnterMovesOn()
        Dim f = Start("Anna;pictures/anna.png")
        f.txt_Entry.Text = "Zed"
        Press(f, Keys.Enter)
        ' A wrong name gives a mark that is not green.
        Assert.False(MarkIsGreen(f))

        f.txt_Entry.Text = ""
        Press(f, Keys.Enter)
        Assert.Null(f.button.Image)

        ' The check ignores case: "aNNA" matches "Anna".
        f.txt_Entry.Text = "aNNA"
        Press(f, Keys.Enter)
        Assert.True(MarkIsGreen(f))
        ' A second Enter after a mark clears both the mark and the entry box.
        Press(f, Keys.Enter)
        Assert.Null(f.button.Image)
        Assert.Equal("", f.txt_Entry.Text)
    End Sub

    <Fact>
    Public Sub PageDownDrawsAnotherAndPageUpGoesBackOne()
        Dim f = Start("Anna;pictures/anna.png", "Ben;pictures/ben.png")
        Dim first = f.lbl_Hint.Text
        ' PageUp at the first person has nothing earlier to go back to, so the same person stays.
        Press(f, Keys.PageUp)
        Assert.Equal(first, f.lbl_Hint.Text)

        ' The draw is random: PgDown until the other person shows.
        For i = 1 To 100
            Press(f, Keys.PageDown)
            If f.lbl_Hint.Text <> first Then Exit For
        Next
        Assert.NotEqual(first, f.lbl_Hint.Text)
        Press(f, Keys.PageUp)
        Assert.Equal(first, f.lbl_Hint.Text)
        ' The list lines are built as lowercase name plus ".png", so the path follows from the
        ' hint.
        Assert.Equal("pictures/" & LCase(first) & ".png", f.pic.ImageLocation)
    End Sub

    <Fact>
    Public Sub DelHidesThePersonForGood()
        Dim f = Start("Anna;pictures/anna.png", "Ben;pictures/ben.png")
        Dim hidden = f.lbl_Hint.Text
        f.txt_Entry.Text = hidden
        Press(f, Keys.Enter)
        ' Delete hides the person just answered, and the entry for the next person is then filled
        ' from its own hint.
        Press(f, Keys.Delete)
        f.txt_Entry.Text = f.lbl_Hint.Text
        Press(f, Keys.Enter)
        ' Twenty draws must never bring back the hidden person.
        For i = 1 To 20
            Assert.NotEqual(hidden, f.lbl_Hint.Text)
            Press(f, Keys.PageDown)
        Next
        ' With every person hidden the draw still ends.
        Press(f, Keys.Delete)
    End Sub

    <Fact>
    Public Sub F1HeldShowsTheName()
        Dim f = Start("Anna;pictures/anna.png")
        ' Only KeyDown is sent here, so the test sees the state while the key is held.
        Send(f, "OnKeyDown", Keys.F1)
        Assert.True(f.lbl_Hint.Visible)
        Send(f, "OnKeyUp", Keys.F1)
        Assert.False(f.lbl_Hint.Visible)
    End Sub

    <Fact>
    Public Sub HelpLabelListsTheKeys()
        Dim f = Start("Anna;pictures/anna.png")
        Assert.Equal("Enter=Check, PgDown=Next, PgUp=Previous, Del=Not again, Esc=Quit, F1=Help", f.ToolTip1.GetToolTip(f.lbl_Help))
    End Sub

    <Fact>
    Public Sub EscAsksToSaveAndTheNextStartReadsTheSavedList()
        Dim f = Start("Anna;pictures/anna.png", "Ben;pictures/ben.png")
        Assert.Equal("Save Status?", Answer("No", Sub() Press(f, Keys.Escape)))
        Assert.True(f.IsDisposed)
        Assert.False(File.Exists(sUserList))

        ' list.txt still holds Anna and Ben from the first Start.
        f = Start()
        Dim hidden = f.lbl_Hint.Text
        Press(f, Keys.Delete)
        Dim shown = f.lbl_Hint.Text
        f.txt_Entry.Text = shown
        Press(f, Keys.Enter)
        Answer("Yes", Sub() Press(f, Keys.Escape))
        Dim saved = File.ReadAllLines(sUserList)
        ' A saved line is name;picture;count;hidden: the hidden person has count 0 and True, and
        ' the one answered correctly once has count 1 and False.
        Assert.Contains(hidden & ";pictures/" & LCase(hidden) & ".png;0;True", saved)
        Assert.Contains(shown & ";pictures/" & LCase(shown) & ".png;1;False", saved)

        ' The saved userlist.txt is read in place of the new list.txt, so the only person not
        ' hidden is drawn and Carl is not.
        f = Start("Carl;pictures/carl.png")
        Assert.Equal(shown, f.lbl_Hint.Text)
    End Sub

    <Fact>
    Public Sub ASavedLineThatDoesNotConvertShowsAMessageAndNoPerson()
        ' The count field "many" does not convert to a number.
        File.WriteAllLines(sUserList, {"Anna;anna.png;many;False"})
        Dim f As Form1 = Nothing
        Assert.Contains("many", Answer("OK", Sub() f = Start()))
        Assert.Null(f.pic.ImageLocation)
    End Sub
End Class
