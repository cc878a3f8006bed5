Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(320, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "1- Sélectionner le pdf à placer ...   (Select pdf file to place...)"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(16, 384)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(496, 40)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Fichiers pdf (*.pdf)|*.pdf"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"choisir / choose...", "A0 portrait", "A0 paysage - landscape", "A1 portrait", "A1 paysage - landscape", "A2 portrait", "A2 paysage - landscape", "A3 portrait", "A3 paysage - landscape", "A4 portrait", "A4 paysage - landscape", "A5 portrait", "A5 paysage - landscape", "A6 portrait", "A6 paysage - landscape", "A7 portrait", "A7 paysage - landscape", "A8 portrait", "A8 paysage - landscape", "A9 portrait", "A9 paysage - landscape", "A10 portrait", "A10 paysage - landscape"})
        Me.ComboBox1.Location = New System.Drawing.Point(232, 72)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(160, 21)
        Me.ComboBox1.TabIndex = 2
        Me.ComboBox1.Text = "choisir ..."
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(16, 40)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(496, 20)
        Me.TextBox4.TabIndex = 1
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = "TextBox4"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(16, 272)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(184, 40)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "1 exemplaire (1 copy)  :         chemin de fer - railway"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "2- Indiquer son format (Indicate pdf size) :"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(116, 128)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown1.TabIndex = 3
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(252, 128)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDown2.TabIndex = 4
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(56, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "page :"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(200, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "à (to)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(336, 128)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "inclues (included)"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(384, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "3- Indiquer l'intervalle de page à utiliser (Indicate interval of page to place) :" & _
        ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 248)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(224, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "5- Choix d'imposition (choose page order) :"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(16, 320)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(184, 40)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "x exemplaires identiques par page (x same copy per page)"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(336, 272)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(176, 40)
        Me.Button9.TabIndex = 10
        Me.Button9.Text = "brochures imbriquées 1 pli (small book - 1 fold)"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(352, 16)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "4- Indiquez le format final que vous souhaitez obtenir dans InDesign :"
        '
        'ComboBox2
        '
        Me.ComboBox2.Items.AddRange(New Object() {"choisir / choose ...", "A0", "A1", "A2", "A3", "A4", "A5", "A6", "A7", "A8", "A9", "A10"})
        Me.ComboBox2.Location = New System.Drawing.Point(232, 208)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(160, 21)
        Me.ComboBox2.TabIndex = 5
        Me.ComboBox2.Text = "choisir ..."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(216, 272)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(104, 40)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "Piles recto"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(216, 320)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(104, 40)
        Me.Button5.TabIndex = 9
        Me.Button5.Text = "Piles recto-verso"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(336, 320)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(176, 40)
        Me.Button6.TabIndex = 11
        Me.Button6.Text = "brochures continues 1 pli (small books - 1 fold - continuous)"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 184)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(344, 16)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "(Choose the size of the InDesign file tou want to create)"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(528, 437)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(536, 464)
        Me.MinimumSize = New System.Drawing.Size(536, 464)
        Me.Name = "Form1"
        Me.Text = "IndyReproScript CS1 - demo - Win"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
