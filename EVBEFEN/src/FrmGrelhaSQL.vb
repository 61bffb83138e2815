Imports Renvaren.Controls.SmartGrid

''' <summary>
''' Lets the user edit the layout stored in an Cyraren.Grelha.GrelhaSS_SQL object. On load,
''' ObterConfiguracoes fills SmartGrid1, the two hidden combos, the numeric fields, the check boxes
''' and the colours of Button3, 5, 7 and 9; on save, AplicarConfiguracoes is given the same controls
''' back. Each grid row describes one column through the fields Campo, Titulo, Largura and Estilo.
''' Insert, delete and move act on the active row, after EndEdit commits any open cell edit. The
''' colour buttons hold the only copy of the chosen colours, so the saved colours are whatever those
''' buttons show when Save is chosen.
''' </summary>
Public Class FrmGrelhaSQL
    Dim m_Grelha As Cyraren.Grelha.GrelhaSS_SQL
    ''' <summary>
    ''' Index of the column whose width NumCol edits; -1 means no column, and both NumCol handlers
    ''' then do nothing.
    ''' </summary>
    Dim ColEdit As Integer = -1

    Public Sub New(ByRef G As Cyraren.Grelha.GrelhaSS_SQL)

        ' This call is required by the Designer.
        InitializeComponent()
        m_Grelha = G
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FrmGrelhaSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Grid1 As Column
        ' The control properties are passed as arguments; VB copies values back into properties
        ' only for parameters declared ByRef.
        m_Grelha.ObterConfiguracoes(SmartGrid1, CbEstilos, CbFields,
                                    UpDnColFx.Value, UpDnHd.Value, UpDnLin.Value,
                                    UpDnLt.Value, ChkCabLin.Checked, ChkSel.Checked,
                                    Button3.BackColor, Button3.ForeColor, Button5.BackColor, Button5.ForeColor,
                                    Button7.BackColor, Button7.ForeColor, Button9.BackColor, Button9.ForeColor)

        ' Row height scales with Factor, for example Factor 2 gives 40 pixels.
        SmartGrid1.RowHeight = CInt(20 * m_Grelha.Factor)
        TabControl1.SelectedIndex = 0
        SmartGrid1.Refresh()
        'Aplicar configuração de edição diretamente no grid
        Grid1 = SmartGrid1.Columns(0)
        With Grid1
            .EditMode = EditMode.ClickAndOne
            .CellEdit = CellEditType.ComboBox
            .CellEditCustomControl = CbFields
            .Width = CInt(70 * m_Grelha.Factor)
        End With
        Grid1 = SmartGrid1.Columns(3)
        With Grid1
            .EditMode = EditMode.ClickAndOne
            .CellEdit = CellEditType.ComboBox
            .CellEditCustomControl = CbEstilos
            ' Unlike column 0, this width is not multiplied by Factor.
            .Width = 60
        End With
        'Apresentar informação do campo que está parametrizar
        eTitulo.Text = "Configurar> " & m_Grelha.Titulo
        ' All eight colour buttons share one handler, which works out the button pair from the
        ' sender.
        AddHandler Button3.Click, AddressOf Button3_Click
        AddHandler Button4.Click, AddressOf Button3_Click
        AddHandler Button5.Click, AddressOf Button3_Click
        AddHandler Button6.Click, AddressOf Button3_Click
        AddHandler Button7.Click, AddressOf Button3_Click
        AddHandler Button8.Click, AddressOf Button3_Click
        AddHandler Button9.Click, AddressOf Button3_Click
        AddHandler Button10.Click, AddressOf Button3_Click

        ' Each Letra button takes the colours of its partner, so both buttons of a pair show the
        ' same background and text colours.
        Button4.BackColor = Button3.BackColor
        Button4.ForeColor = Button3.ForeColor
        Button6.BackColor = Button5.BackColor
        Button6.ForeColor = Button5.ForeColor
        Button8.BackColor = Button7.BackColor
        Button8.ForeColor = Button7.ForeColor
        Button10.BackColor = Button9.BackColor
        Button10.ForeColor = Button9.ForeColor
        ControloTeclado()
    End Sub
    ''' <summary>
    ''' The grid and controls are saved before the form closes.
    ''' </summary>
    Private Sub GoMenuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoMenuSave.Click
        m_Grelha.AplicarConfiguracoes(SmartGrid1, UpDnColFx.Value, UpDnHd.Value, UpDnLin.Value, UpDnLt.Value, ChkCabLin.Checked, ChkSel.Checked, Button3.BackColor, Button3.ForeColor, Button5.BackColor, Button5.ForeColor, Button7.BackColor, Button7.ForeColor, Button9.BackColor, Button9.ForeColor)
        ExitForm(False)
    End Sub
    Private Sub goMenuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles goMenuCancel.Click
        ExitForm(True)
    End Sub
    Private Sub ExitForm(ByVal Cancel As Boolean)
        If Cancel Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        ' The input panel is disposed after Close, so ControloTeclado must not run after this
        ' point.
        Me.Close()
        Teclado.Dispose()
    End Sub
    Private Sub BtUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Up.Click, GoMenuUp.Click
        SmartGrid1.EndEdit()
        Dim i As Integer = SmartGrid1.ActiveRowIndex
        Dim xR As Renvaren.Controls.SmartGrid.Row
        ' Does nothing for the top row or when no row is active (-1); for example, i = 2 swaps
        ' rows 1 and 2 and makes row 1 active.
        If i > 0 And i <= SmartGrid1.Rows.Count - 1 Then
            xR = SmartGrid1.Rows(i)
            SmartGrid1.Rows(i) = SmartGrid1.Rows(i - 1)
            SmartGrid1.Rows(i - 1) = xR
            SmartGrid1.ActiveRowIndex = i - 1
        End If
    End Sub
    Private Sub BtDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_down.Click, GoMenuDown.Click
        SmartGrid1.EndEdit()
        Dim i As Integer = SmartGrid1.ActiveRowIndex
        Dim xR As Renvaren.Controls.SmartGrid.Row
        Dim xR2 As Renvaren.Controls.SmartGrid.Row
        ' The last row cannot move down, and neither can anything when no row is active.
        If i >= 0 And i < SmartGrid1.Rows.Count - 1 Then
            xR = SmartGrid1.Rows(i)
            xR2 = SmartGrid1.Rows(i + 1)
            SmartGrid1.Rows(i + 1) = xR
            SmartGrid1.Rows(i) = xR2
            SmartGrid1.ActiveRowIndex = i + 1
        End If
    End Sub
    Private Sub btn_Ins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ins.Click, goMenuIns.Click
        SmartGrid1.EndEdit()
        Dim i As Integer = SmartGrid1.ActiveRowIndex
        Dim Col As Collection
        Dim m_Mapping() As String
        Dim Mapping As Renvaren.Controls.SmartGrid.Mapping
        Dim xR As Renvaren.Controls.SmartGrid.Row
        ' The mapping names let the row's four values be matched to the grid's fields by name.
        ReDim m_Mapping(3)
        m_Mapping(0) = "Campo"
        m_Mapping(1) = "Titulo"
        m_Mapping(2) = "Largura"
        m_Mapping(3) = "Estilo"
        Mapping = New Mapping(m_Mapping)
        Col = New Collection()
        ' Placeholders for a new column: field <Col>, title <New>, width 50 and an empty style.
        Col.Add("<Col>") : Col.Add("<New>") : Col.Add("50") : Col.Add("")
        xR = New Row(Col, Mapping)
        ' The new row goes above the active row and becomes active; with no active row it is
        ' appended at the end.
        If i >= 0 Then
            SmartGrid1.Rows.Insert(i, xR)
            SmartGrid1.ActiveRowIndex = i
        Else
            SmartGrid1.Rows.Add(xR)
        End If
    End Sub
    Private Sub btn_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Del.Click, goMenuDel.Click
        SmartGrid1.EndEdit()
        Dim i As Integer = SmartGrid1.ActiveRowIndex
        If i >= 0 Then
            SmartGrid1.Rows.RemoveAt(i)
        End If
    End Sub
    ''' <summary>
    ''' Both custom editors are ComboBoxes, so the cast holds; the chosen text becomes the cell
    ''' value.
    ''' </summary>
    Private Sub SmartGrid1_AfterCustomEdit(ByVal sender As System.Object, ByVal e As Renvaren.Controls.SmartGrid.CustomEditEventArgs) Handles SmartGrid1.AfterCustomEdit
        Dim C As ComboBox
        C = e.Control
        e.Cell.Data = C.Text
    End Sub
    Private Sub SmartGrid1_BeforeCustomEdit(ByVal sender As System.Object, ByVal e As Renvaren.Controls.SmartGrid.CustomEditEventArgs) Handles SmartGrid1.BeforeCustomEdit
        Dim C As ComboBox
        C = e.Control
        ' The editor starts out showing the current cell text.
        C.Text = e.Cell.Data
    End Sub
    Private Sub SmartGrid1_HeaderClick(ByVal sender As Object, ByVal e As Renvaren.Controls.SmartGrid.CellEventArgs) Handles SmartGrid1.HeaderClick
    End Sub

    Private Sub NumCol_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumCol.LostFocus
        NumCol.Visible = False
        ' Widths of zero or less are ignored.
        If ColEdit > -1 AndAlso NumCol.Value > 0 Then SmartGrid1.Columns(ColEdit).Width = NumCol.Value
    End Sub

    Private Sub NumCol_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumCol.ValueChanged
        If ColEdit > -1 AndAlso NumCol.Value > 0 Then SmartGrid1.Columns(ColEdit).Width = NumCol.Value
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim B As System.Windows.Forms.Button
        Dim ColorCtrlEdit As System.Windows.Forms.Button
        Dim ColorCtrlRef As System.Windows.Forms.Button
        Dim ColorCtrlRef2 As System.Windows.Forms.Button
        ' Each pair has a wide button whose click edits BackColor and a Letra button whose click
        ' edits ForeColor: 3/4, 5/6, 7/8 and 9/10, with Button10 reaching the Else branch.
        B = sender
        ColorCtrlEdit = sender
        ColorCtrlRef = sender
        ColorCtrlRef2 = sender
        Dim xDlg As New frmColor()
        If B Is Button3 Then
            ColorCtrlEdit = Button3 : ColorCtrlRef2 = Button4
        ElseIf B Is Button4 Then
            ColorCtrlEdit = Button3 : ColorCtrlRef2 = Button4
        ElseIf B Is Button5 Then
            ColorCtrlEdit = Button5 : ColorCtrlRef2 = Button6
        ElseIf B Is Button6 Then
            ColorCtrlEdit = Button5 : ColorCtrlRef2 = Button6
        ElseIf B Is Button7 Then
            ColorCtrlEdit = Button7 : ColorCtrlRef2 = Button8
        ElseIf B Is Button8 Then
            ColorCtrlEdit = Button7 : ColorCtrlRef2 = Button8
        ElseIf B Is Button9 Then
            ColorCtrlEdit = Button9 : ColorCtrlRef2 = Button10
        Else
            ColorCtrlEdit = Button9 : ColorCtrlRef2 = Button10
        End If
        ' Every pair's colour also goes to its wide button, from which it is saved.
        ColorCtrlRef = ColorCtrlEdit
        ' For example, clicking Button4 gives edit Button3 and ref2 Button4, so the dialog opens
        ' with Button4's ForeColor and on OK sets ForeColor on Button3 and Button4.
        If B Is ColorCtrlEdit Then
            xDlg.Cor = ColorCtrlEdit.BackColor
        Else
            xDlg.Cor = ColorCtrlRef2.ForeColor
        End If
        If xDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If B Is ColorCtrlEdit Then
                ColorCtrlEdit.BackColor = xDlg.Cor
                ColorCtrlRef.BackColor = xDlg.Cor
                ColorCtrlRef2.BackColor = xDlg.Cor
            Else
                ColorCtrlEdit.ForeColor = xDlg.Cor
                ColorCtrlRef.ForeColor = xDlg.Cor
                ColorCtrlRef2.ForeColor = xDlg.Cor
            End If
        End If
        ' The colour dialog is disposed whether or not the user chose OK.
        xDlg.Dispose()
    End Sub

    Private Sub Teclado_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Teclado.EnabledChanged
        ControloTeclado()
    End Sub


    ''' <summary>
    ''' While the soft keyboard is shown, PanelBase is shortened by its height so the tabs stay
    ''' above it; for example, a form height of 298 with a 80 pixel panel gives 218.
    ''' </summary>
    Private Sub ControloTeclado()
        If Teclado.Enabled Then
            PanelBase.Height = Me.Height - Teclado.Bounds.Height
        Else
            PanelBase.Height = Me.Height
        End If
    End Sub


    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

    End Sub
End Class
