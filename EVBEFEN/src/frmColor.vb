Public Class frmColor
    ''' <summary>
    ''' Holds the colour the dialog marks and returns, White until the caller sets Cor before
    ''' showing the form; the caller reads Cor back once the dialog closes.
    ''' </summary>
    Private m_Cor As Color = Color.White
    Property Cor() As Color
        Get
            Return m_Cor
        End Get
        Set(ByVal Value As Color)
            m_Cor = Value
        End Set
    End Property
    ''' <summary>
    ''' Highlights the swatch whose colour equals Cor, then routes every swatch's Click to one
    ''' shared handler.
    ''' </summary>
    Private Sub frmColor_Load(ByVal sender As System.Object, _
  ByVal e As System.EventArgs) Handles MyBase.Load
        Dim temp As Object
        Dim temp2 As Button = Button1
        Fundo.Visible = False
        ' Panel1 holds the swatches and also Fundo, so the type test keeps Fundo, a Panel, from
        ' being compared.
        For Each temp In Panel1.Controls
            If temp.GetType Is temp2.GetType Then
                temp2 = temp
                ' Only the first swatch whose BackColor equals Cor gets the frame; if none match,
                ' Fundo stays hidden.
                If temp2.BackColor = Cor Then
                    With temp2
                        ' Fundo is 3 pixels larger than the swatch on each side, so it shows as a
                        ' border: a swatch at (27,51) sized 19x18 gives Fundo at (24,48) sized
                        ' 25x24. It draws behind the swatch because it was the last control added
                        ' to Panel1.
                        Fundo.Left = .Left - 3
                        Fundo.Width = .Width + 6
                        Fundo.Height = .Height + 6
                        Fundo.Top = .Top - 3
                        Fundo.Visible = True
                    End With
                    Exit For
                End If
            End If
        Next

        ' Button1 is already wired through its Handles clause. Only the swatches, Button2 through
        ' Button48, are added here, so the OK and exit buttons keep their own handlers.
        AddHandler Button2.Click, AddressOf Button1_Click
        AddHandler Button3.Click, AddressOf Button1_Click
        AddHandler Button4.Click, AddressOf Button1_Click
        AddHandler Button5.Click, AddressOf Button1_Click
        AddHandler Button6.Click, AddressOf Button1_Click
        AddHandler Button7.Click, AddressOf Button1_Click
        AddHandler Button8.Click, AddressOf Button1_Click
        AddHandler Button9.Click, AddressOf Button1_Click
        AddHandler Button10.Click, AddressOf Button1_Click

        AddHandler Button11.Click, AddressOf Button1_Click
        AddHandler Button12.Click, AddressOf Button1_Click
        AddHandler Button13.Click, AddressOf Button1_Click
        AddHandler Button14.Click, AddressOf Button1_Click
        AddHandler Button15.Click, AddressOf Button1_Click
        AddHandler Button16.Click, AddressOf Button1_Click
        AddHandler Button17.Click, AddressOf Button1_Click
        AddHandler Button18.Click, AddressOf Button1_Click
        AddHandler Button19.Click, AddressOf Button1_Click

        AddHandler Button20.Click, AddressOf Button1_Click
        AddHandler Button21.Click, AddressOf Button1_Click
        AddHandler Button22.Click, AddressOf Button1_Click
        AddHandler Button23.Click, AddressOf Button1_Click
        AddHandler Button24.Click, AddressOf Button1_Click
        AddHandler Button25.Click, AddressOf Button1_Click
        AddHandler Button26.Click, AddressOf Button1_Click
        AddHandler Button27.Click, AddressOf Button1_Click
        AddHandler Button28.Click, AddressOf Button1_Click

        AddHandler Button29.Click, AddressOf Button1_Click
        AddHandler Button30.Click, AddressOf Button1_Click
        AddHandler Button31.Click, AddressOf Button1_Click
        AddHandler Button32.Click, AddressOf Button1_Click
        AddHandler Button33.Click, AddressOf Button1_Click
        AddHandler Button34.Click, AddressOf Button1_Click
        AddHandler Button35.Click, AddressOf Button1_Click
        AddHandler Button36.Click, AddressOf Button1_Click
        AddHandler Button37.Click, AddressOf Button1_Click

        AddHandler Button38.Click, AddressOf Button1_Click
        AddHandler Button39.Click, AddressOf Button1_Click
        AddHandler Button40.Click, AddressOf Button1_Click
        AddHandler Button41.Click, AddressOf Button1_Click
        AddHandler Button42.Click, AddressOf Button1_Click
        AddHandler Button43.Click, AddressOf Button1_Click
        AddHandler Button44.Click, AddressOf Button1_Click
        AddHandler Button45.Click, AddressOf Button1_Click
        AddHandler Button46.Click, AddressOf Button1_Click

        AddHandler Button47.Click, AddressOf Button1_Click
        AddHandler Button48.Click, AddressOf Button1_Click

    End Sub
    ''' <summary>
    ''' Shared by all swatches. It moves the frame to the tapped swatch and copies its colour into
    ''' Cor. The dialog stays open, so the user can keep changing the choice before confirming.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim temp As Button = CType(sender, Button)
        With temp
            Fundo.Left = .Left - 3
            Fundo.Width = .Width + 6
            Fundo.Height = .Height + 6
            Fundo.Top = .Top - 3
            Fundo.Visible = True
            Cor = temp.BackColor
        End With
    End Sub
    ''' <summary>
    ''' Cor has already been overwritten by any swatch taps, so the caller must check for Cancel and
    ''' ignore Cor in that case.
    ''' </summary>
    Private Sub Button50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button50.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns OK; the caller then reads the last tapped colour from Cor.
    ''' </summary>
    Private Sub Button49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button49.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
