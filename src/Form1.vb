Imports System.IO

Public Class Form1

#Region " Vom Windows Form-Designer generierter Code "

    ''' <summary>
    ''' Windows Forms dialogs such as FolderBrowserDialog need a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub


    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#End Region

    Private Sub Durchsuchen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Durchsuchen.Click
        ' Mono on Linux has no Program Files folder; the dialog then opens at the computer's root.
        If Environment.GetFolderPath(Browse.RootFolder) = "" Then Browse.RootFolder = Environment.SpecialFolder.MyComputer
        If Browse.ShowDialog = DialogResult.OK Then
            Pfad.Text = Browse.SelectedPath
            ' The path field shows a folder ending in a backslash, as Form1_Load sets it.
            If Not Pfad.Text.EndsWith("\") Then Pfad.Text &= "\"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Process As Process
        Dim delete_deutsch As String
        Dim delete_englisch As String
        Dim copy_deutsch As String
        Dim copy_englisch As String
        Dim rename_deutsch As String
        Dim rename_englisch As String
        Dim path As String
        path = Pfad.Text.Replace("""", "").TrimEnd("\"c) & "\data\Strings\"
        ' Old backups are deleted first because cmd's ren fails when the target name already
        ' exists.
        delete_deutsch = "/C del """ & path & "Whole_G.Lng.backup"""
        delete_englisch = "/C del """ & path & "Whole_E.Lng.backup"""
        rename_deutsch = "/C ren """ & path & "Whole_G.Lng"" ""Whole_G.Lng.backup"""
        rename_englisch = "/C ren """ & path & "Whole_E.Lng"" ""Whole_E.Lng.backup"""
        ' Each copy reads the other language's backup. Whole_E.Lng gets the former German text,
        ' Whole_G.Lng the former English, and the backups keep the pre-switch state.
        copy_deutsch = "/C copy """ & path & "Whole_G.Lng.backup"" """ & path & "Whole_E.Lng"""
        copy_englisch = "/C copy """ & path & "Whole_E.Lng.backup"" """ & path & "Whole_G.Lng"""
        Dim filename, ausgabe As String

        'Starte Daten

        filename = path & "Whole_G.Lng"
        Dim zu_englisch As Boolean
        Try
            ' FileMode.Open throws if Whole_G.Lng is missing, which leads to the catch asking
            ' whether to switch anyway. Reading alone also works on a read-only file.
            Dim filestream As New FileStream(filename, FileMode.Open, FileAccess.Read)
            Dim streamreader As New StreamReader(filestream)
            ' Lines are joined without separators. InStr on the result counts any nonzero position
            ' as found.
            While streamreader.Peek() <> -1
                ausgabe += streamreader.ReadLine()
            End While
            streamreader.Close()
            'Hier wir es geprüft, ob die Datei schon verändert worden ist :)
            If InStr(ausgabe, "speichern") Then
                zu_englisch = False
                'Verändert -> Wieder rück-verändern (falls der aber falsch erkannt wurde!)
                If MsgBox("Wollen Sie wirklich zu Deutsch wechseln?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            Else
                zu_englisch = True
                If MsgBox("Wollen Sie wirklich zu Englisch wechseln?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            End If
        Catch ex As Exception
            'File nicht gefunden (wo Sie reinschreibt haben stimmt ja nicht!!)
            If MsgBox("Konnte nicht feststellen, ob die Dateien schon ausgetauscht sind." & vbNewLine & "Höchstwahrscheinlich haben Sie den falschen Ordner angegeben!" & vbNewLine & "Wollen Sie trotzdem wechseln?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then zu_englisch = False Else Exit Sub
        End Try

        'Datei Löschen
        Try
            ' Each step waits for cmd to exit, because ren needs del done and copy needs ren done.
            ' A failing del inside cmd is not reported, as there are no backups to delete on first
            ' use. A failing ren or copy throws, so no success is shown for files that weren't swapped.
            Process = Process.Start("cmd", delete_englisch) 'Backup zumindest - wird aber nur beim Deutschen gebraucht, weil das Englische backup mein backup :(
            Process.WaitForExit()
            Process = Process.Start("cmd", delete_deutsch)
            Process.WaitForExit()
            Process = Process.Start("cmd", rename_deutsch)
            Process.WaitForExit()
            If Process.ExitCode <> 0 Then Throw New IOException
            Process = Process.Start("cmd", rename_englisch)
            Process.WaitForExit()
            If Process.ExitCode <> 0 Then Throw New IOException
        Catch ex As Exception
            If zu_englisch = False Then
                If MsgBox("Konnte kein Backup machen." & vbNewLine & "Wollen Sie trotzdem zu Deutsch wechseln?", MsgBoxStyle.YesNo, "Fehler") = MsgBoxResult.No Then Exit Sub
            Else
                If MsgBox("Konnte kein Backup machen." & vbNewLine & "Wollen Sie trotzdem zu Englisch wechseln?", MsgBoxStyle.YesNo, "Fehler") = MsgBoxResult.No Then Exit Sub
            End If
        End Try

        'Datei kopieren
        Try
            Process = Process.Start("cmd", copy_deutsch)
            Process.WaitForExit()
            If Process.ExitCode <> 0 Then Throw New IOException
            Process = Process.Start("cmd", copy_englisch)
            Process.WaitForExit()
            If Process.ExitCode <> 0 Then Throw New IOException
        Catch ex As Exception
            MsgBox("wechseln der Sprache nicht möglich :(", MsgBoxStyle.Critical)
            restore()
            Exit Sub
        End Try

        If zu_englisch = False Then
            MsgBox("Viel Spaß mit Ihrem deutschen CMR2005!")
        Else
            MsgBox("Viel Spaß mit Ihrem englischem CMR2005!")
        End If
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Restore Backups
        restore()
    End Sub
    ''' <summary>
    ''' Deletes a live file only where its .backup file exists, then renames the backups back.
    ''' </summary>
    Private Sub restore()
        'RESTORE
        Dim Process As Process
        Dim path, rename_deutsch, delete_deutsch, rename_englisch, delete_englisch As String
        path = Pfad.Text.Replace("""", "").TrimEnd("\"c) & "\data\Strings\"
        delete_deutsch = "/C del """ & path & "Whole_G.Lng"""
        delete_englisch = "/C del """ & path & "Whole_E.Lng"""
        rename_deutsch = "/C ren """ & path & "Whole_G.Lng.backup"" ""Whole_G.Lng"""
        rename_englisch = "/C ren """ & path & "Whole_E.Lng.backup"" ""Whole_E.Lng"""
        If File.Exists(path & "Whole_G.Lng.backup") Then
            Process = Process.Start("cmd", delete_deutsch)
            Process.WaitForExit()
        End If
        If File.Exists(path & "Whole_E.Lng.backup") Then
            Process = Process.Start("cmd", delete_englisch)
            Process.WaitForExit()
        End If
        Process = Process.Start("cmd", rename_deutsch)
        Process.WaitForExit()
        Process = Process.Start("cmd", rename_englisch)
        Process.WaitForExit()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Ends in a backslash, as the path field shows a folder.
        Me.Pfad.Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) & "\Codemasters\Colin McRae Rally 2005\"
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            Process.Start("mailto:author@mail.example?subject=CMR2005-Language-switch")
        Catch ex As Exception
            MsgBox("mailto:author@mail.example")
        End Try
    End Sub
End Class
