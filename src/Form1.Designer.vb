<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Rtf = New System.Windows.Forms.RichTextBox()
        Me.LstStufe = New System.Windows.Forms.ListBox()
        Me.RtfSpielbrett = New System.Windows.Forms.RichTextBox()
        Me.CmdLösung = New System.Windows.Forms.Button()
        Me.CmdSpende = New System.Windows.Forms.Button()
        Me.CmdEnde = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Rtf
        '
        Me.Rtf.AccessibleRole = System.Windows.Forms.AccessibleRole.Cursor
        Me.Rtf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Rtf.Cursor = System.Windows.Forms.Cursors.Default
        Me.Rtf.DetectUrls = False
        Me.Rtf.Location = New System.Drawing.Point(0, 0)
        Me.Rtf.Name = "Rtf"
        Me.Rtf.ReadOnly = True
        Me.Rtf.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.Rtf.Size = New System.Drawing.Size(400, 140)
        Me.Rtf.TabIndex = 0
        Me.Rtf.Text = ""
        '
        'LstStufe
        '
        Me.LstStufe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstStufe.FormattingEnabled = True
        Me.LstStufe.Location = New System.Drawing.Point(50, 180)
        Me.LstStufe.Name = "LstStufe"
        Me.LstStufe.Size = New System.Drawing.Size(250, 91)
        Me.LstStufe.TabIndex = 1
        '
        'RtfSpielbrett
        '
        Me.RtfSpielbrett.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RtfSpielbrett.Cursor = System.Windows.Forms.Cursors.Default
        Me.RtfSpielbrett.DetectUrls = False
        Me.RtfSpielbrett.Location = New System.Drawing.Point(0, 240)
        Me.RtfSpielbrett.Multiline = False
        Me.RtfSpielbrett.Name = "RtfSpielbrett"
        Me.RtfSpielbrett.ReadOnly = True
        Me.RtfSpielbrett.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RtfSpielbrett.Size = New System.Drawing.Size(300, 20)
        Me.RtfSpielbrett.TabIndex = 2
        Me.RtfSpielbrett.Text = ""
        '
        'CmdLösung
        '
        Me.CmdLösung.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdLösung.Location = New System.Drawing.Point(20, 320)
        Me.CmdLösung.Name = "CmdLösung"
        Me.CmdLösung.Size = New System.Drawing.Size(120, 23)
        Me.CmdLösung.TabIndex = 3
        Me.CmdLösung.Text = "Lösung anzeigen"
        Me.CmdLösung.UseVisualStyleBackColor = False
        '
        'CmdSpende
        '
        Me.CmdSpende.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdSpende.Location = New System.Drawing.Point(140, 320)
        Me.CmdSpende.Name = "CmdSpende"
        Me.CmdSpende.Size = New System.Drawing.Size(75, 23)
        Me.CmdSpende.TabIndex = 4
        Me.CmdSpende.Text = "Spenden"
        Me.CmdSpende.UseMnemonic = False
        Me.CmdSpende.UseVisualStyleBackColor = True
        '
        'CmdEnde
        '
        Me.CmdEnde.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmdEnde.Location = New System.Drawing.Point(260, 320)
        Me.CmdEnde.Name = "CmdEnde"
        Me.CmdEnde.Size = New System.Drawing.Size(120, 23)
        Me.CmdEnde.TabIndex = 5
        Me.CmdEnde.Text = "Programm beenden"
        Me.CmdEnde.UseMnemonic = False
        Me.CmdEnde.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 461)
        Me.Controls.Add(Me.CmdEnde)
        Me.Controls.Add(Me.CmdSpende)
        Me.Controls.Add(Me.CmdLösung)
        Me.Controls.Add(Me.RtfSpielbrett)
        Me.Controls.Add(Me.LstStufe)
        Me.Controls.Add(Me.Rtf)
        Me.Name = "Form1"
        Me.Text = "EasyPuzzle"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Rtf As System.Windows.Forms.RichTextBox
    Friend WithEvents LstStufe As System.Windows.Forms.ListBox
    Friend WithEvents RtfSpielbrett As System.Windows.Forms.RichTextBox
    Friend WithEvents CmdLösung As System.Windows.Forms.Button
    Friend WithEvents CmdSpende As System.Windows.Forms.Button
    Friend WithEvents CmdEnde As System.Windows.Forms.Button

End Class
