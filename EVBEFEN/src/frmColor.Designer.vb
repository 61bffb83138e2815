<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button41 = New System.Windows.Forms.Button
        Me.Button42 = New System.Windows.Forms.Button
        Me.Button43 = New System.Windows.Forms.Button
        Me.Button44 = New System.Windows.Forms.Button
        Me.Button45 = New System.Windows.Forms.Button
        Me.Button47 = New System.Windows.Forms.Button
        Me.Button48 = New System.Windows.Forms.Button
        Me.Button33 = New System.Windows.Forms.Button
        Me.Button34 = New System.Windows.Forms.Button
        Me.Button35 = New System.Windows.Forms.Button
        Me.Button36 = New System.Windows.Forms.Button
        Me.Button37 = New System.Windows.Forms.Button
        Me.Button38 = New System.Windows.Forms.Button
        Me.Button39 = New System.Windows.Forms.Button
        Me.Button40 = New System.Windows.Forms.Button
        Me.Button25 = New System.Windows.Forms.Button
        Me.Button26 = New System.Windows.Forms.Button
        Me.Button27 = New System.Windows.Forms.Button
        Me.Button28 = New System.Windows.Forms.Button
        Me.Button29 = New System.Windows.Forms.Button
        Me.Button30 = New System.Windows.Forms.Button
        Me.Button31 = New System.Windows.Forms.Button
        Me.Button32 = New System.Windows.Forms.Button
        Me.Button17 = New System.Windows.Forms.Button
        Me.Button18 = New System.Windows.Forms.Button
        Me.Button19 = New System.Windows.Forms.Button
        Me.Button20 = New System.Windows.Forms.Button
        Me.Button21 = New System.Windows.Forms.Button
        Me.Button22 = New System.Windows.Forms.Button
        Me.Button23 = New System.Windows.Forms.Button
        Me.Button24 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Fundo = New System.Windows.Forms.Panel
        Me.Button46 = New System.Windows.Forms.Button
        Me.Button49 = New System.Windows.Forms.Button
        Me.Button50 = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button46)
        Me.Panel1.Controls.Add(Me.Button41)
        Me.Panel1.Controls.Add(Me.Button42)
        Me.Panel1.Controls.Add(Me.Button43)
        Me.Panel1.Controls.Add(Me.Button44)
        Me.Panel1.Controls.Add(Me.Button45)
        Me.Panel1.Controls.Add(Me.Button47)
        Me.Panel1.Controls.Add(Me.Button48)
        Me.Panel1.Controls.Add(Me.Button33)
        Me.Panel1.Controls.Add(Me.Button34)
        Me.Panel1.Controls.Add(Me.Button35)
        Me.Panel1.Controls.Add(Me.Button36)
        Me.Panel1.Controls.Add(Me.Button37)
        Me.Panel1.Controls.Add(Me.Button38)
        Me.Panel1.Controls.Add(Me.Button39)
        Me.Panel1.Controls.Add(Me.Button40)
        Me.Panel1.Controls.Add(Me.Button25)
        Me.Panel1.Controls.Add(Me.Button26)
        Me.Panel1.Controls.Add(Me.Button27)
        Me.Panel1.Controls.Add(Me.Button28)
        Me.Panel1.Controls.Add(Me.Button29)
        Me.Panel1.Controls.Add(Me.Button30)
        Me.Panel1.Controls.Add(Me.Button31)
        Me.Panel1.Controls.Add(Me.Button32)
        Me.Panel1.Controls.Add(Me.Button17)
        Me.Panel1.Controls.Add(Me.Button18)
        Me.Panel1.Controls.Add(Me.Button19)
        Me.Panel1.Controls.Add(Me.Button20)
        Me.Panel1.Controls.Add(Me.Button21)
        Me.Panel1.Controls.Add(Me.Button22)
        Me.Panel1.Controls.Add(Me.Button23)
        Me.Panel1.Controls.Add(Me.Button24)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button10)
        Me.Panel1.Controls.Add(Me.Button11)
        Me.Panel1.Controls.Add(Me.Button12)
        Me.Panel1.Controls.Add(Me.Button13)
        Me.Panel1.Controls.Add(Me.Button14)
        Me.Panel1.Controls.Add(Me.Button15)
        Me.Panel1.Controls.Add(Me.Button16)
        Me.Panel1.Controls.Add(Me.Button7)
        Me.Panel1.Controls.Add(Me.Button8)
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Fundo)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(196, 148)
        '
        'Button41
        '
        Me.Button41.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button41.Location = New System.Drawing.Point(171, 123)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(19, 18)
        Me.Button41.TabIndex = 47
        '
        'Button42
        '
        Me.Button42.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button42.Location = New System.Drawing.Point(147, 123)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(19, 18)
        Me.Button42.TabIndex = 46
        '
        'Button43
        '
        Me.Button43.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button43.Location = New System.Drawing.Point(123, 123)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(19, 18)
        Me.Button43.TabIndex = 45
        '
        'Button44
        '
        Me.Button44.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button44.Location = New System.Drawing.Point(99, 123)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(19, 18)
        Me.Button44.TabIndex = 44
        '
        'Button45
        '
        Me.Button45.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button45.Location = New System.Drawing.Point(75, 123)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(19, 18)
        Me.Button45.TabIndex = 43
        '
        'Button47
        '
        Me.Button47.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button47.Location = New System.Drawing.Point(27, 123)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(19, 18)
        Me.Button47.TabIndex = 41
        '
        'Button48
        '
        Me.Button48.BackColor = System.Drawing.Color.Black
        Me.Button48.Location = New System.Drawing.Point(3, 123)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(19, 18)
        Me.Button48.TabIndex = 40
        '
        'Button33
        '
        Me.Button33.BackColor = System.Drawing.Color.Purple
        Me.Button33.Location = New System.Drawing.Point(171, 99)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(19, 18)
        Me.Button33.TabIndex = 39
        '
        'Button34
        '
        Me.Button34.BackColor = System.Drawing.Color.Maroon
        Me.Button34.Location = New System.Drawing.Point(147, 99)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(19, 18)
        Me.Button34.TabIndex = 38
        '
        'Button35
        '
        Me.Button35.BackColor = System.Drawing.Color.Olive
        Me.Button35.Location = New System.Drawing.Point(123, 99)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(19, 18)
        Me.Button35.TabIndex = 37
        '
        'Button36
        '
        Me.Button36.BackColor = System.Drawing.Color.Green
        Me.Button36.Location = New System.Drawing.Point(99, 99)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(19, 18)
        Me.Button36.TabIndex = 36
        '
        'Button37
        '
        Me.Button37.BackColor = System.Drawing.Color.Teal
        Me.Button37.Location = New System.Drawing.Point(75, 99)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(19, 18)
        Me.Button37.TabIndex = 35
        '
        'Button38
        '
        Me.Button38.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button38.Location = New System.Drawing.Point(51, 99)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(19, 18)
        Me.Button38.TabIndex = 34
        '
        'Button39
        '
        Me.Button39.BackColor = System.Drawing.Color.Navy
        Me.Button39.Location = New System.Drawing.Point(27, 99)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(19, 18)
        Me.Button39.TabIndex = 33
        '
        'Button40
        '
        Me.Button40.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Button40.Location = New System.Drawing.Point(3, 99)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(19, 18)
        Me.Button40.TabIndex = 32
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button25.Location = New System.Drawing.Point(171, 75)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(19, 18)
        Me.Button25.TabIndex = 31
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button26.Location = New System.Drawing.Point(147, 75)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(19, 18)
        Me.Button26.TabIndex = 30
        '
        'Button27
        '
        Me.Button27.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button27.Location = New System.Drawing.Point(123, 75)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(19, 18)
        Me.Button27.TabIndex = 29
        '
        'Button28
        '
        Me.Button28.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button28.Location = New System.Drawing.Point(99, 75)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(19, 18)
        Me.Button28.TabIndex = 28
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button29.Location = New System.Drawing.Point(75, 75)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(19, 18)
        Me.Button29.TabIndex = 27
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button30.Location = New System.Drawing.Point(51, 75)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(19, 18)
        Me.Button30.TabIndex = 26
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button31.Location = New System.Drawing.Point(27, 75)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(19, 18)
        Me.Button31.TabIndex = 25
        '
        'Button32
        '
        Me.Button32.BackColor = System.Drawing.Color.Gray
        Me.Button32.Location = New System.Drawing.Point(3, 75)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(19, 18)
        Me.Button32.TabIndex = 24
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.Color.Fuchsia
        Me.Button17.Location = New System.Drawing.Point(171, 51)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(19, 18)
        Me.Button17.TabIndex = 23
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.Red
        Me.Button18.Location = New System.Drawing.Point(147, 51)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(19, 18)
        Me.Button18.TabIndex = 22
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.Color.Yellow
        Me.Button19.Location = New System.Drawing.Point(123, 51)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(19, 18)
        Me.Button19.TabIndex = 21
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.Lime
        Me.Button20.Location = New System.Drawing.Point(99, 51)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(19, 18)
        Me.Button20.TabIndex = 20
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.Color.Cyan
        Me.Button21.Location = New System.Drawing.Point(75, 51)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(19, 18)
        Me.Button21.TabIndex = 19
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button22.Location = New System.Drawing.Point(51, 51)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(19, 18)
        Me.Button22.TabIndex = 18
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.Blue
        Me.Button23.Location = New System.Drawing.Point(27, 51)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(19, 18)
        Me.Button23.TabIndex = 17
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.Silver
        Me.Button24.Location = New System.Drawing.Point(3, 51)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(19, 18)
        Me.Button24.TabIndex = 16
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button9.Location = New System.Drawing.Point(171, 27)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(19, 18)
        Me.Button9.TabIndex = 15
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button10.Location = New System.Drawing.Point(147, 27)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(19, 18)
        Me.Button10.TabIndex = 14
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button11.Location = New System.Drawing.Point(123, 27)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(19, 18)
        Me.Button11.TabIndex = 13
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button12.Location = New System.Drawing.Point(99, 27)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(19, 18)
        Me.Button12.TabIndex = 12
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button13.Location = New System.Drawing.Point(75, 27)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(19, 18)
        Me.Button13.TabIndex = 11
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button14.Location = New System.Drawing.Point(51, 27)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(19, 18)
        Me.Button14.TabIndex = 10
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button15.Location = New System.Drawing.Point(27, 27)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(19, 18)
        Me.Button15.TabIndex = 9
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Button16.Location = New System.Drawing.Point(3, 27)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(19, 18)
        Me.Button16.TabIndex = 8
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button7.Location = New System.Drawing.Point(171, 3)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(19, 18)
        Me.Button7.TabIndex = 7
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button8.Location = New System.Drawing.Point(147, 3)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(19, 18)
        Me.Button8.TabIndex = 6
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button6.Location = New System.Drawing.Point(123, 3)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(19, 18)
        Me.Button6.TabIndex = 5
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button5.Location = New System.Drawing.Point(99, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(19, 18)
        Me.Button5.TabIndex = 4
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button4.Location = New System.Drawing.Point(75, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(19, 18)
        Me.Button4.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button3.Location = New System.Drawing.Point(51, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(19, 18)
        Me.Button3.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button2.Location = New System.Drawing.Point(27, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(19, 18)
        Me.Button2.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(19, 18)
        Me.Button1.TabIndex = 0
        '
        'Fundo
        '
        Me.Fundo.BackColor = System.Drawing.Color.Silver
        Me.Fundo.Location = New System.Drawing.Point(171, 132)
        Me.Fundo.Name = "Fundo"
        Me.Fundo.Size = New System.Drawing.Size(25, 16)
        Me.Fundo.Visible = False
        '
        'Button46
        '
        Me.Button46.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Button46.Location = New System.Drawing.Point(51, 123)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(19, 18)
        Me.Button46.TabIndex = 42
        '
        'Button49
        '
        Me.Button49.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button49.Location = New System.Drawing.Point(199, 6)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(38, 66)
        Me.Button49.TabIndex = 9
        Me.Button49.Text = "Ok"
        '
        'Button50
        '
        Me.Button50.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Button50.Location = New System.Drawing.Point(199, 78)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(38, 66)
        Me.Button50.TabIndex = 10
        Me.Button50.Text = "Sair"
        '
        'frmColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Button50)
        Me.Controls.Add(Me.Button49)
        Me.Controls.Add(Me.Panel1)
        Me.Menu = Me.mainMenu1
        Me.Name = "frmColor"
        Me.Text = "Cor"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents Button47 As System.Windows.Forms.Button
    Friend WithEvents Button48 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button49 As System.Windows.Forms.Button
    Friend WithEvents Button50 As System.Windows.Forms.Button
    Friend WithEvents Fundo As System.Windows.Forms.Panel

End Class
