Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Form überschreibt den Löschvorgang der Basisklasse auf, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Pfad As System.Windows.Forms.TextBox
    Friend WithEvents Browse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Durchsuchen As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Browse = New System.Windows.Forms.FolderBrowserDialog
        Me.Pfad = New System.Windows.Forms.TextBox
        Me.Durchsuchen = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Red
        Me.Button1.Location = New System.Drawing.Point(8, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(360, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Englisch <=> Deutsch"
        '
        'Browse
        '
        Me.Browse.RootFolder = System.Environment.SpecialFolder.ProgramFiles
        Me.Browse.SelectedPath = System.Environment.ExpandEnvironmentVariables("%ProgramFiles%\Codemasters\Colin McRae Rally 2005")
        Me.Browse.ShowNewFolderButton = False
        '
        'Pfad
        '
        Me.Pfad.Location = New System.Drawing.Point(8, 16)
        Me.Pfad.Name = "Pfad"
        Me.Pfad.Size = New System.Drawing.Size(264, 20)
        Me.Pfad.TabIndex = 1
        Me.Pfad.Text = ""
        '
        'Durchsuchen
        '
        Me.Durchsuchen.Location = New System.Drawing.Point(272, 16)
        Me.Durchsuchen.Name = "Durchsuchen"
        Me.Durchsuchen.Size = New System.Drawing.Size(80, 24)
        Me.Durchsuchen.TabIndex = 2
        Me.Durchsuchen.Text = "Durchsuchen"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(280, 80)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(88, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "restore backup"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(8, 80)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(272, 23)
        Me.LinkLabel1.TabIndex = 6
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "CMR2005 Language-Switch by Quillmoor"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Pfad)
        Me.GroupBox1.Controls.Add(Me.Durchsuchen)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 48)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pfad zum CMR2005-Ordner:"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(376, 102)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "CMR2005 Language-Switch"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
