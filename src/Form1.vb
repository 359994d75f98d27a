''' <summary>
''' Runs a picture quiz: a random entry's image is shown, and the typed name is checked against the
''' entry's name without regard to case. LoadListFile fills the shared array a, and FormClosing may
''' write it back with SaveListFile. Progress per entry (correct count and hidden flag) goes into a
''' per-user file, which is read in place of the base list whenever it exists. NextName picks what
''' is shown using those fields, and the key handlers drive checking, moving and hiding. Load must
''' run LoadListFile and create rr before the first NextName.
''' </summary>
Public Class Form1

#Region "Declarations/Definitions"
    Const maxretry As Integer = 5
    ''' <summary>
    ''' currentname indexes a and is also the loop counter in loading and saving, so those calls
    ''' overwrite it; previousname keeps only one step of history for PgUp.
    ''' </summary>
    Dim currentname, previousname, maxname As Integer
    Dim rr As Random

    Public Structure TPerson
        Dim sName As String
        Dim sImageSource As String
        Dim iCorrect As Integer
        Dim bDontshow As Boolean
    End Structure
    Dim a(1) As TPerson

    Dim sBaseListfile, sUserListfile As String
    Dim sUserPath As String
    ''' <summary>
    ''' bInvalidFile stays True unless a non-empty list loads; while True, every key but F1 and
    ''' Escape is ignored and closing saves nothing.
    ''' </summary>
    Dim bInvalidFile, bCorrect As Boolean
#End Region
#Region "Subs"
    Private Sub LoadListFile()
        ' Starting as invalid means an exception partway through parsing leaves the form locked
        ' and the user file untouched.
        bInvalidFile = True
        If System.IO.File.Exists(sUserListfile) Then
            Try
                Dim Lines = System.IO.File.ReadAllLines(sUserListfile, System.Text.Encoding.GetEncoding(0))
                maxname = Lines.Length
                ReDim a(maxname - 1)
                Dim Parts
                For currentname = 0 To maxname - 1
                    ' Each line must hold four fields, e.g. "Ann;ann.jpg;2;True"; the count and
                    ' flag convert implicitly, and a short or malformed line throws into the
                    ' Catch.
                    Parts = Lines(currentname).Split(";")
                    a(currentname).sName = Parts(0)
                    a(currentname).sImageSource = Parts(1)
                    a(currentname).iCorrect = Parts(2)
                    a(currentname).bDontshow = Parts(3)
                Next
                ' An empty file gives ReDim a(-1), an empty array, so maxname 0 keeps the form
                ' invalid.
                bInvalidFile = (maxname = 0)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        Else
            If System.IO.File.Exists(sBaseListfile) Then
                Try
                    Dim Lines = System.IO.File.ReadAllLines(sBaseListfile, System.Text.Encoding.GetEncoding(0))
                    maxname = Lines.Length
                    ReDim a(maxname - 1)
                    Dim Parts
                    For currentname = 0 To maxname - 1
                        ' The base list needs only name and image, so each entry starts with no
                        ' correct answers and is not hidden.
                        Parts = Lines(currentname).Split(";")
                        a(currentname).sName = Parts(0)
                        a(currentname).sImageSource = Parts(1)
                        a(currentname).bDontshow = False
                        a(currentname).iCorrect = 0
                    Next
                    bInvalidFile = (maxname = 0)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Else
                MsgBox("File '" & sBaseListfile & "' not found.")
            End If
        End If
    End Sub

    Private Sub SaveListFile()
        If MsgBox("Save Status?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Try
                Dim s(maxname - 1) As String
                For currentname = 0 To maxname - 1
                    ' Writes the same four-field layout that LoadListFile reads from the user
                    ' file, in the same encoding.
                    s(currentname) = a(currentname).sName & ";" & a(currentname).sImageSource & ";" & a(currentname).iCorrect & ";" & a(currentname).bDontshow
                Next
                System.IO.File.WriteAllLines(sUserListfile, s, System.Text.Encoding.GetEncoding(0))
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub CheckEntry()
        If StrComp(a(currentname).sName, txt_Entry.Text, vbTextCompare) = 0 Then
            ' The first image of img marks a match and the second a miss; a miss leaves bCorrect
            ' False so the user can type again.
            button.Image = img.Images(0)
            a(currentname).iCorrect += 1
            bCorrect = True
        Else
            button.Image = img.Images(1)
        End If
    End Sub

    Private Sub NextName()
        ' Saved before drawing, so PgUp returns to the entry shown just before this one.
        previousname = currentname
        Dim bOK As Boolean
        Dim iRetry As Integer
        iRetry = maxretry
        Do
            bOK = True
            currentname = rr.Next(maxname)
            If a(currentname).bDontshow Then : bOK = False : End If
            ' A hidden entry is redrawn without using a retry, unless every entry is hidden; a shown
            ' entry already answered correctly uses one of maxretry retries, so after five such
            ' draws the last drawn entry is shown anyway.
            If a(currentname).iCorrect > 0 And Not a(currentname).bDontshow Then : bOK = False : iRetry -= 1 : End If
        Loop Until bOK Or iRetry = 0 Or Array.TrueForAll(a, Function(p) p.bDontshow)
        lbl_Hint.Text = a(currentname).sName
        pic.ImageLocation = a(currentname).sImageSource
        button.Image = Nothing
        txt_Entry.Text = ""
        bCorrect = False
    End Sub

    Private Sub SetName(ByVal x As Integer)
        ' Unlike NextName, this keeps the typed text, result image and bCorrect as they are.
        currentname = x
        lbl_Hint.Text = a(currentname).sName
        pic.ImageLocation = a(currentname).sImageSource
    End Sub
#End Region

#Region "Events"
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saving only after a valid load keeps a failed load from overwriting the user file.
        If Not bInvalidFile Then SaveListFile()
    End Sub

    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            lbl_Hint.Visible = True
        End If
        If e.KeyCode = Keys.Escape Then
            ' Escape is only suppressed here; closing happens on KeyUp.
            e.SuppressKeyPress = True
        End If
        If e.KeyCode = Keys.Enter And Not bInvalidFile Then
            ' Enter on an empty box skips, on text checks it, and after a correct check moves on.
            If Not bCorrect Then
                If txt_Entry.Text = "" Then
                    NextName()
                Else
                    CheckEntry()
                End If
            Else
                NextName()
            End If
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            lbl_Hint.Visible = False
            Exit Sub
        End If
        If bInvalidFile And e.KeyCode <> Keys.Escape Then Exit Sub
        If e.KeyCode = Keys.PageDown Then : NextName() : Exit Sub : End If
        If e.KeyCode = Keys.PageUp Then : SetName(previousname) : Exit Sub : End If
        If e.KeyCode = Keys.Delete Then
            ' Once every entry is hidden, NextName's loop stops on its all-hidden test and shows a
            ' hidden entry.
            a(currentname).bDontshow = True
            NextName()
            Exit Sub
        End If
        If e.KeyCode = Keys.Escape Then : Me.Close() : Exit Sub : End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sUserPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        If Not System.IO.Directory.Exists(sUserPath) Then
            System.IO.Directory.CreateDirectory(sUserPath)
        End If
        sUserListfile = sUserPath & "\userlist.txt"
        sBaseListfile = My.Application.Info.DirectoryPath & "\list.txt"
        LoadListFile()
        rr = New Random
        ToolTip1.SetToolTip(lbl_Help, "Enter=Check, PgDown=Next, PgUp=Previous, Del=Not again, Esc=Quit, F1=Help")
        ToolTip1.InitialDelay = 0
        ToolTip1.ReshowDelay = 0
        ' Setting previousname here makes PgUp before any move stay on the first entry.
        If Not bInvalidFile Then : NextName() : previousname = currentname : End If
    End Sub
#End Region

End Class
