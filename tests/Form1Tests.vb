Imports System.IO
Imports System.Reflection
Imports CMR2005_Language_Switch

' Each test shows a real Form1 and answers its dialogs from a timer. One class, so the tests run one
' after another on the one display.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own random folder under the temp path, and xUnit makes one instance
    ''' per test, so tests never share language files.
    ''' </summary>
    Private ReadOnly game As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The check is needed because some tests never create the folder, and Directory.Delete
        ' throws on a missing one; the recursive delete also removes any .backup files.
        If Directory.Exists(game) Then Directory.Delete(game, True)
    End Sub

    Private Function Shown(Optional ByVal folder As String = Nothing) As Form1
        Dim f As New Form1
        f.Show()
        ' The folder gets a trailing backslash, in the same form as the default folder text, which
        ' also ends in one.
        If folder IsNot Nothing Then f.Pfad.Text = folder & "\"
        Return f
    End Function

    ' Runs act and answers the dialogs that come up, in turn, with answers (No past their end);
    ' returns the dialogs' texts.
    Private Function Answer(ByVal act As Action, ByVal ParamArray answers As DialogResult()) As List(Of String)
        ' seen holds every dialog already answered, so one still closing on the next tick is not
        ' answered twice; its position in seen picks its answer.
        Dim seen As New List(Of Form), texts As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread, so it still fires inside the modal loop of
        ' a dialog that act has opened.
        Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    ' A copy: the collection changes as a dialog closes.
                    For Each d As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        ' Only visible dialogs count, and Form1 windows are never answered.
                        If TypeOf d Is Form1 OrElse Not d.Visible OrElse seen.Contains(d) Then Continue For
                        seen.Add(d)
                        ' The text comes from a private msgbox_text field when the dialog type has
                        ' one; otherwise ?. yields Nothing and If falls back to the window
                        ' caption.
                        texts.Add(If(d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(d), d.Text))
                        ' Setting DialogResult closes a modal form with that result. With answers
                        ' Yes, OK, the first dialog gets Yes, the second OK and a third No.
                        d.DialogResult = If(seen.Count > answers.Length, DialogResult.No, answers(seen.Count - 1))
                    Next
                End Sub
            timer.Start()
            ' act returns only after its modal dialogs have closed, so texts is complete before
            ' the timer is disposed.
            act()
        End Using
        Return texts
    End Function

    Private Sub Lng(ByVal german As String, ByVal english As String)
        Directory.CreateDirectory(Path.Combine(game, "data", "Strings"))
        File.WriteAllText(Path.Combine(game, "data", "Strings", "Whole_G.Lng"), german)
        File.WriteAllText(Path.Combine(game, "data", "Strings", "Whole_E.Lng"), english)
    End Sub

    Private Function State() As String
        ' Files are sorted by name and written as name=content, so one string compare checks the
        ' names, the backups and the contents together.
        Return String.Join(" | ", Directory.GetFiles(Path.Combine(game, "data", "Strings")).OrderBy(Function(p) p).Select(Function(p) Path.GetFileName(p) & "=" & File.ReadAllText(p)))
    End Function

    <Fact>
    Public Sub Start_ShowsWindowWithDefaultGameFolder()
        Using f = Shown()
            Assert.True(f.Visible)
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Codemasters\Colin McRae Rally 2005\", f.Pfad.Text)
        End Using
    End Sub

    <Fact>
    Public Sub MailLink_EndsInOwnMessage()
        Using f = Shown()
            Dim link As LinkLabel = f.LinkLabel1
            Dim click As Action = Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            ' Clicking the mail link must show exactly one message, the mailto text, and the form
            ' must stay open after OK.
            Assert.Equal({"mailto:author@mail.example"}, Answer(click, DialogResult.OK))
            Assert.False(f.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Durchsuchen_PutsPickedFolderIntoPathField()
        Directory.CreateDirectory(game)
        Using f = Shown()
            Dim before As String = f.Pfad.Text
            f.Browse.SelectedPath = game
            ' Cancel leaves the field as it was. OK writes the picked folder plus a backslash.
            Assert.Single(Answer(AddressOf f.Durchsuchen.PerformClick, DialogResult.Cancel))
            Assert.Equal(before, f.Pfad.Text)
            Assert.Single(Answer(AddressOf f.Durchsuchen.PerformClick, DialogResult.OK))
            Assert.Equal(game & "\", f.Pfad.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Switch_SwapsTheFilesKeepsBackupsAndGoesBack()
        Lng("Bitte speichern", "Please save")
        Using f = Shown(game)
            ' Answering No to the confirmation leaves both files untouched and creates no backups.
            Assert.Equal({"Wollen Sie wirklich zu Deutsch wechseln?"}, Answer(AddressOf f.Button1.PerformClick, DialogResult.No))
        End Using
        Assert.Equal("Whole_E.Lng=Please save | Whole_G.Lng=Bitte speichern", State())

        Dim toGerman As Form1 = Shown(game)
        Assert.Equal({"Wollen Sie wirklich zu Deutsch wechseln?", "Viel Spaß mit Ihrem deutschen CMR2005!"}, Answer(AddressOf toGerman.Button1.PerformClick, DialogResult.Yes, DialogResult.OK))
        Assert.True(toGerman.IsDisposed)
        ' For example, Whole_E.Lng held "Please save", so its backup keeps that text, and it now
        ' holds the German file's "Bitte speichern".
        Assert.Equal("Whole_E.Lng=Bitte speichern | Whole_E.Lng.backup=Please save | Whole_G.Lng=Please save | Whole_G.Lng.backup=Bitte speichern", State())

        Dim toEnglish As Form1 = Shown(game)
        Assert.Equal({"Wollen Sie wirklich zu Englisch wechseln?", "Viel Spaß mit Ihrem englischem CMR2005!"}, Answer(AddressOf toEnglish.Button1.PerformClick, DialogResult.Yes, DialogResult.OK))
        ' Switching back overwrites each backup with the content from just before this second
        ' switch.
        Assert.Equal("Whole_E.Lng=Please save | Whole_E.Lng.backup=Bitte speichern | Whole_G.Lng=Bitte speichern | Whole_G.Lng.backup=Please save", State())
    End Sub

    <Fact>
    Public Sub Switch_InWrongFolder_WarnsAndAnsweredNoCreatesNothing()
        Directory.CreateDirectory(game)
        Using f = Shown(game)
            ' With no data\Strings folder, the only dialog is a wrong-folder warning.
            Assert.Contains("falschen Ordner", Assert.Single(Answer(AddressOf f.Button1.PerformClick, DialogResult.No)))
        End Using
        Assert.Empty(Directory.GetFileSystemEntries(game))
    End Sub

    <Fact>
    Public Sub RestoreBackup_BringsBackTheFilesFromBeforeTheSwitch()
        Lng("Bitte speichern", "Please save")
        Dim f As Form1 = Shown(game)
        ' With no backups yet, restore keeps the language files.
        f.Button2.PerformClick()
        Assert.Equal("Whole_E.Lng=Please save | Whole_G.Lng=Bitte speichern", State())
        ' The switch is answered Yes, then OK, as in the swap test, before a new form restores.
        Answer(AddressOf f.Button1.PerformClick, DialogResult.Yes, DialogResult.OK)
        Using again = Shown(game)
            ' Restoring shows no dialog and returns the pre-switch contents.
            Assert.Empty(Answer(AddressOf again.Button2.PerformClick))
        End Using
        Assert.Equal("Whole_E.Lng=Please save | Whole_G.Lng=Bitte speichern", State())
    End Sub
End Class
