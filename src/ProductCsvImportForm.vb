' Declares the control fields, Oracle data-access objects and module-level state for a Windows
' form, plus its constructor and disposal, as one part of a partial class. Field initializers
' create the connection, command, screen-definition object, Shift_JIS encoding and an
' XmlSerializer for XmlData each time the form is instantiated, before the constructor builds the
' controls. The transaction and data reader start as Nothing.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Xml.Serialization
Imports Oracle.DataAccess.Client

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductCsvImportForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls through Handles clauses, and assigning a
    ''' different control to a field moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents lblMemo1 As System.Windows.Forms.Label
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents txtCSV_File As System.Windows.Forms.TextBox
    Friend WithEvents lblTiTle As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUPDATE As System.Windows.Forms.CheckBox
    Friend WithEvents chkNEW As System.Windows.Forms.CheckBox
    Friend WithEvents lbl種別 As System.Windows.Forms.Label
    Friend WithEvents lblヘッド As System.Windows.Forms.Label
    Friend WithEvents lblRead_Co As System.Windows.Forms.Label
    Friend WithEvents OkCountLabel As System.Windows.Forms.Label
    Friend WithEvents NgCountLabel As System.Windows.Forms.Label
    Friend WithEvents lblSyori_Co As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTouroku_ICo As System.Windows.Forms.Label
    Friend WithEvents lblTouroku_i As System.Windows.Forms.Label
    Friend WithEvents lblTouroku_UCo As System.Windows.Forms.Label
    Friend WithEvents lblTouroku_u As System.Windows.Forms.Label
    Friend WithEvents CboSIIRE As System.Windows.Forms.ComboBox
    Friend WithEvents txtSiire As NnsTextBox.NnsTextBox
    Friend WithEvents lblSIIRE As System.Windows.Forms.Label
    Friend WithEvents OrderCountLabel As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSyRitu_CO As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

#Region "DB接続宣言 "
    Private mblnDBOpen As Boolean                      'DB接続フラグ
    ''' <summary>
    ''' The connection and command are created with the form, while mtrnOracle and mdrdMate stay
    ''' Nothing until assigned.
    ''' </summary>
    Public mcnnMate As New OracleConnection            'DBとのコネクション
    Public mtrnOracle As OracleTransaction             'トランザクションオブジェクト
    Public mcmdMate As New OracleCommand               'OracleCommandオブジェクト
    Public mdrdMate As OracleDataReader                'データリーダーオブジェクトの生成
#End Region

#Region "画面項目定義用(XML)"
    Public mXml画面定義 As New XmlData                  '画面定義用
#End Region

#Region "モジュール変数宣言"
    ''' <summary>
    ''' An upper bound of 24 gives 25 elements, indexed 0 through 24.
    ''' </summary>
    Private Fkey(24) As Boolean
    Private mblnChk_Cancel As Boolean                  'TRUE=ｷｬﾝｾﾙボタン押下時、FALSE=フォーカス
    Private mblnERR_On As Boolean                      'TRUE=ERR FALSE=NOMAL
    Private mblnFButton_On As Boolean                  'FALSE=最終行処理前、True=最終行
    Private mconCONTROL As New System.Windows.Forms.Control                 '各テキストボックスの逆ｵﾌﾞｼﾞｪｸﾄ
    Private mlbl処理区分 As New System.Windows.Forms.Label
    Private mintBumon As Integer
#End Region

    ''' <summary>
    ''' A relative path beginning with a backslash; mstrXml画面定義_File has no initializer, so it is
    ''' Nothing until assigned.
    ''' </summary>
    Public mstr画面定義_File As String = "\INI\H1280QFB_商品CSV取込.xml"
    Public mstrXml画面定義_File As String
    ''' <summary>
    ''' Looked up once per form instance; an encoding name the runtime cannot resolve makes
    ''' GetEncoding throw during construction.
    ''' </summary>
    Public Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Built per form for the XmlData type, so any failure to generate the serializer surfaces
    ''' while the form is being created.
    ''' </summary>
    Public serializer As New XmlSerializer(GetType(XmlData))
    Private mintHasu As Integer

    ''' <summary>
    ''' Field initializers have already run here, so the Oracle objects and serializer exist before
    ''' InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, so managed components are left
        ' alone and only the base class cleanup runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
