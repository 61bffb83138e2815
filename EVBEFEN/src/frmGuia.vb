Imports EVBEFEN.Aplicacao
Imports System.Data.SqlClient
Imports System.data
Imports System.Windows.Forms
Imports EVBEFEN.Base_de_Dados.ClsDocumentos
Imports System.Drawing
Imports EVBEFEN.Controlos

Partial Public Class frmGuia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connection text kept only as a string. Any database work has to build its own connection
    ''' object from it, because no live connection is stored on the form.
    ''' </summary>
    Private m_Connection As String
    ''' <summary>
    ''' The constructor does not create this object, so it is Nothing until something assigns it.
    ''' Members used on it before then throw NullReferenceException.
    ''' </summary>
    Private m_App As EVBEFEN.Aplicacao.clsDadosApp
    Private m_User As EVBEFEN.Aplicacao.ClsGereUsers
    ''' <summary>
    ''' Holds the document object for the form. Like the other object fields, it starts as Nothing.
    ''' </summary>
    Private myDoc As clsGuia
    Private CodigoPDA As String
    ''' <summary>
    ''' The adapter comes from System.Data.SqlClient, which is the SQL Server provider and not the
    ''' SQL Server Compact one. Its Fill method loads query rows into a DataSet such as DSData.
    ''' </summary>
    Private DS As System.Data.SqlClient.SqlDataAdapter
    Private DSData As System.Data.DataSet
    ''' <summary>
    ''' These text box references are declared without WithEvents, so Handles clauses cannot bind to
    ''' them. They are plain references that start as Nothing.
    ''' </summary>
    Private ObjTab1 As System.Windows.Forms.TextBox
    Private ObjTab2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A Boolean field, so it is False until set.
    ''' </summary>
    Private TemAssistencia As Boolean
    ''' <summary>
    ''' Starts as Nothing, not as a string, so calling String methods on it before assignment
    ''' throws.
    ''' </summary>
    Private myLastPedido As String

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs the base Form constructor and then InitializeComponent, which creates the controls.
    ''' Every WithEvents control field below is Nothing until that call, so no control may be
    ''' touched before it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Passes the disposing flag through to Form.Dispose, which releases the window and its
        ' child controls. No other cleanup runs in this override.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' InputPanel is the Windows CE soft input panel. WithEvents lets a Handles clause bind to its
    ''' EnabledChanged event.
    ''' </summary>
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    ''' <summary>
    ''' On the Compact Framework, a form's MainMenu is shown as the device menu bar.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Painel01 As System.Windows.Forms.Panel
    Friend WithEvents Painel02 As System.Windows.Forms.Panel
    Friend WithEvents lblEntidade As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents fields are bound to handlers by name through Handles clauses. Renaming any
    ''' control field here means renaming it in every Handles clause too.
    ''' </summary>
    Friend WithEvents btCliente As System.Windows.Forms.Button
    Friend WithEvents EcrOk As System.Windows.Forms.TextBox
    Friend WithEvents PanelOK As System.Windows.Forms.Panel
    ''' <summary>
    ''' Button, Panel and TextBox names recur in matching sets: btOK/PanelOK/EcrOk,
    ''' btcancel/PanelCancel/EcrCancel, btBack/PanBack/EcrBack, btEnd/PanEnd/EcrEnd,
    ''' btGravar/PanGravar/EcrGravar, btReturn/PanReturn/EcrReturn and btLista/PanLista/EcrLista.
    ''' </summary>
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents EcrEntidade As System.Windows.Forms.TextBox
    Friend WithEvents btcancel As System.Windows.Forms.Button
    Friend WithEvents PanelCancel As System.Windows.Forms.Panel
    Friend WithEvents EcrCancel As System.Windows.Forms.TextBox
    Friend WithEvents btBack As System.Windows.Forms.Button
    Friend WithEvents PanBack As System.Windows.Forms.Panel
    Friend WithEvents EcrBack As System.Windows.Forms.TextBox
    Friend WithEvents lblCarga As System.Windows.Forms.Label
    Friend WithEvents btProduto As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents EcrProduto As System.Windows.Forms.TextBox
    Friend WithEvents btEnd As System.Windows.Forms.Button
    Friend WithEvents PanEnd As System.Windows.Forms.Panel
    Friend WithEvents EcrEnd As System.Windows.Forms.TextBox
    Friend WithEvents EcrQt As System.Windows.Forms.TextBox
    Friend WithEvents Painel03 As System.Windows.Forms.Panel
    Friend WithEvents lblBarra As System.Windows.Forms.Label
    Friend WithEvents lblProduto As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLastQt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EcrArm As System.Windows.Forms.TextBox
    Friend WithEvents btGravar As System.Windows.Forms.Button
    Friend WithEvents PanGravar As System.Windows.Forms.Panel
    Friend WithEvents EcrGravar As System.Windows.Forms.TextBox
    Friend WithEvents btReturn As System.Windows.Forms.Button
    Friend WithEvents PanReturn As System.Windows.Forms.Panel
    Friend WithEvents EcrReturn As System.Windows.Forms.TextBox
    Friend WithEvents lblCargaFinal As System.Windows.Forms.Label
    Friend WithEvents LblInfoQt As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ListExp As System.Windows.Forms.ListBox
    Friend WithEvents EcrExp As System.Windows.Forms.TextBox
    Friend WithEvents EcrTxtExp As System.Windows.Forms.TextBox
    Friend WithEvents chkGuia As System.Windows.Forms.CheckBox
    Friend WithEvents chkEtiq As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDoc As System.Windows.Forms.CheckBox
    Friend WithEvents lblAntes As System.Windows.Forms.Label
    Friend WithEvents Painel04 As System.Windows.Forms.Panel
    Friend WithEvents lblLista As System.Windows.Forms.Label
    ''' <summary>
    ''' A DataGridTextBoxColumn shows data only when its MappingName matches a column name in the
    ''' bound table.
    ''' </summary>
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents btLista As System.Windows.Forms.Button
    Friend WithEvents PanLista As System.Windows.Forms.Panel
    Friend WithEvents EcrLista As System.Windows.Forms.TextBox
    ''' <summary>
    ''' GridCarga uses the table style dados only when the style's MappingName matches the name of
    ''' the bound table. Otherwise the grid falls back to default columns.
    ''' </summary>
    Friend WithEvents GridCarga As System.Windows.Forms.DataGrid
    Friend WithEvents dados As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents EcrCodDoc As System.Windows.Forms.TextBox
    Friend WithEvents ListaOP As System.Windows.Forms.ComboBox
    Friend WithEvents btDel As System.Windows.Forms.Button
    Friend WithEvents EdtNome As System.Windows.Forms.TextBox
    Friend WithEvents PanCli As System.Windows.Forms.Panel
    Friend WithEvents EdtMora As System.Windows.Forms.TextBox
    Friend WithEvents EdtLoca As System.Windows.Forms.TextBox
    Friend WithEvents EdtCPostal As System.Windows.Forms.TextBox
    Friend WithEvents EdtNif As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanColorON As System.Windows.Forms.Panel
    Friend WithEvents PanColorOFF As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Tab01 holds the pages Pag01, Pag02 and Pag03. Controls on a page that is not selected are
    ''' hidden but still exist.
    ''' </summary>
    Friend WithEvents Tab01 As System.Windows.Forms.TabControl
    Friend WithEvents Pag01 As System.Windows.Forms.TabPage
    Friend WithEvents Pag02 As System.Windows.Forms.TabPage
    Friend WithEvents chkBloq As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Date and time are entered in five separate text boxes (EcrDia, EcrMes, EcrAno, EcrHora and
    ''' EcrMin). Their contents are unvalidated strings, not a DateTime.
    ''' </summary>
    Friend WithEvents PanData As System.Windows.Forms.Panel
    Friend WithEvents EcrAno As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents EcrMin As System.Windows.Forms.TextBox
    Friend WithEvents EcrHora As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EcrDia As System.Windows.Forms.TextBox
    Friend WithEvents EcrMes As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents EcrVol As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents EcrDescarga As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents EcrObs1 As System.Windows.Forms.TextBox
    Friend WithEvents EcrObs2 As System.Windows.Forms.TextBox
    Friend WithEvents EcrObs3 As System.Windows.Forms.TextBox
    Friend WithEvents EcrExterna As System.Windows.Forms.TextBox
    Friend WithEvents Pag03 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' ChkImprimir and the other check boxes (chkGuia, chkEtiq, ChkDoc and chkBloq) expose their
    ''' state only through Checked. No code in this class reads them.
    ''' </summary>
    Friend WithEvents ChkImprimir As System.Windows.Forms.CheckBox
    Friend WithEvents EcrPA As System.Windows.Forms.TextBox
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    ''' <summary>
    ''' Two PictureBox controls. On the Compact Framework, a PictureBox shows an Image but does not
    ''' scale it unless SizeMode is set.
    ''' </summary>
    Friend WithEvents pReturn As System.Windows.Forms.PictureBox
    Friend WithEvents pInfo As System.Windows.Forms.PictureBox

#End Region

End Class
