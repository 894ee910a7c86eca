<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_4.Form_Pusta

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button_Wczytaj = New System.Windows.Forms.Button()
        Me.Button_Zapisz = New System.Windows.Forms.Button()
        Me.Label_WczytanyPlik = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox_XLS = New System.Windows.Forms.GroupBox()
        Me.Button_WczytajArkusz = New System.Windows.Forms.Button()
        Me.ComboBox_Arkusz = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button_MapowanieJM_FPL = New System.Windows.Forms.Button()
        Me.Button_MapowanieKolumn = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox_XLS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_Wczytaj
        '
        Me.Button_Wczytaj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Wczytaj.BackgroundImage = CType(resources.GetObject("Button_Wczytaj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Wczytaj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Wczytaj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Wczytaj.Image = CType(resources.GetObject("Button_Wczytaj.Image"), System.Drawing.Image)
        Me.Button_Wczytaj.Location = New System.Drawing.Point(12, 22)
        Me.Button_Wczytaj.Name = "Button_Wczytaj"
        Me.Button_Wczytaj.Size = New System.Drawing.Size(290, 58)
        Me.Button_Wczytaj.TabIndex = 85
        Me.Button_Wczytaj.Text = "Otwórz plik do importu"
        Me.Button_Wczytaj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Wczytaj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Wczytaj.UseVisualStyleBackColor = True
        '
        'Button_Zapisz
        '
        Me.Button_Zapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_Zapisz.BackgroundImage = CType(resources.GetObject("Button_Zapisz.BackgroundImage"), System.Drawing.Image)
        Me.Button_Zapisz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Zapisz.Enabled = False
        Me.Button_Zapisz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Zapisz.Image = CType(resources.GetObject("Button_Zapisz.Image"), System.Drawing.Image)
        Me.Button_Zapisz.Location = New System.Drawing.Point(12, 265)
        Me.Button_Zapisz.Name = "Button_Zapisz"
        Me.Button_Zapisz.Size = New System.Drawing.Size(290, 58)
        Me.Button_Zapisz.TabIndex = 86
        Me.Button_Zapisz.Text = "Rozpocznij import (generowanie dokumentów)"
        Me.Button_Zapisz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Zapisz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Zapisz.UseVisualStyleBackColor = True
        '
        'Label_WczytanyPlik
        '
        Me.Label_WczytanyPlik.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_WczytanyPlik.Location = New System.Drawing.Point(9, 18)
        Me.Label_WczytanyPlik.Margin = New System.Windows.Forms.Padding(6)
        Me.Label_WczytanyPlik.Name = "Label_WczytanyPlik"
        Me.Label_WczytanyPlik.Size = New System.Drawing.Size(273, 49)
        Me.Label_WczytanyPlik.TabIndex = 119
        Me.Label_WczytanyPlik.Text = "Wybierz plik do importu."
        Me.Label_WczytanyPlik.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label_WczytanyPlik)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 183)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(290, 76)
        Me.GroupBox2.TabIndex = 126
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wybrany plik do impotu"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.GroupBox_XLS)
        Me.GroupBox3.Controls.Add(Me.Button_Zapisz)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.Button_Wczytaj)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 35)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(318, 343)
        Me.GroupBox3.TabIndex = 127
        Me.GroupBox3.TabStop = False
        '
        'GroupBox_XLS
        '
        Me.GroupBox_XLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_XLS.Controls.Add(Me.Button_WczytajArkusz)
        Me.GroupBox_XLS.Controls.Add(Me.ComboBox_Arkusz)
        Me.GroupBox_XLS.Enabled = False
        Me.GroupBox_XLS.Location = New System.Drawing.Point(12, 86)
        Me.GroupBox_XLS.Name = "GroupBox_XLS"
        Me.GroupBox_XLS.Size = New System.Drawing.Size(290, 91)
        Me.GroupBox_XLS.TabIndex = 129
        Me.GroupBox_XLS.TabStop = False
        Me.GroupBox_XLS.Text = "Arkusz XLS do importu"
        '
        'Button_WczytajArkusz
        '
        Me.Button_WczytajArkusz.BackgroundImage = CType(resources.GetObject("Button_WczytajArkusz.BackgroundImage"), System.Drawing.Image)
        Me.Button_WczytajArkusz.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_WczytajArkusz.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_WczytajArkusz.Image = CType(resources.GetObject("Button_WczytajArkusz.Image"), System.Drawing.Image)
        Me.Button_WczytajArkusz.Location = New System.Drawing.Point(6, 43)
        Me.Button_WczytajArkusz.Name = "Button_WczytajArkusz"
        Me.Button_WczytajArkusz.Size = New System.Drawing.Size(276, 42)
        Me.Button_WczytajArkusz.TabIndex = 96
        Me.Button_WczytajArkusz.Text = "Wczytaj dane z arkusza"
        Me.Button_WczytajArkusz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_WczytajArkusz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_WczytajArkusz.UseVisualStyleBackColor = True
        '
        'ComboBox_Arkusz
        '
        Me.ComboBox_Arkusz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Arkusz.FormattingEnabled = True
        Me.ComboBox_Arkusz.Location = New System.Drawing.Point(6, 17)
        Me.ComboBox_Arkusz.Name = "ComboBox_Arkusz"
        Me.ComboBox_Arkusz.Size = New System.Drawing.Size(276, 21)
        Me.ComboBox_Arkusz.TabIndex = 95
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button_MapowanieJM_FPL
        '
        Me.Button_MapowanieJM_FPL.Location = New System.Drawing.Point(217, 27)
        Me.Button_MapowanieJM_FPL.Name = "Button_MapowanieJM_FPL"
        Me.Button_MapowanieJM_FPL.Size = New System.Drawing.Size(75, 23)
        Me.Button_MapowanieJM_FPL.TabIndex = 130
        Me.Button_MapowanieJM_FPL.Text = "inne"
        Me.Button_MapowanieJM_FPL.UseVisualStyleBackColor = True
        '
        'Button_MapowanieKolumn
        '
        Me.Button_MapowanieKolumn.Location = New System.Drawing.Point(36, 26)
        Me.Button_MapowanieKolumn.Name = "Button_MapowanieKolumn"
        Me.Button_MapowanieKolumn.Size = New System.Drawing.Size(75, 23)
        Me.Button_MapowanieKolumn.TabIndex = 131
        Me.Button_MapowanieKolumn.Text = "xls"
        Me.Button_MapowanieKolumn.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 427)
        Me.Controls.Add(Me.Button_MapowanieKolumn)
        Me.Controls.Add(Me.Button_MapowanieJM_FPL)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "SOLLAZO Import RO6"
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Button_MapowanieJM_FPL, 0)
        Me.Controls.SetChildIndex(Me.Button_MapowanieKolumn, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox_XLS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Button_Wczytaj As System.Windows.Forms.Button
    Public WithEvents Button_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Label_WczytanyPlik As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox_XLS As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox_Arkusz As System.Windows.Forms.ComboBox
    Public WithEvents Button_WczytajArkusz As System.Windows.Forms.Button
    Friend WithEvents Button_MapowanieJM_FPL As System.Windows.Forms.Button
    Friend WithEvents Button_MapowanieKolumn As System.Windows.Forms.Button

End Class
