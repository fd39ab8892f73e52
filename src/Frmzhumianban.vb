' A maximized main window for the program. InitializeComponent sets the form's size, icon, title
' and start state, and adds one hidden list box. The fields create picture boxes, list boxes,
' string arrays, code strings and flags for each section: records, diagnosis, cause, order,
' prescription and effect. On load, the form copies images into fields, computes a width-based
' scale ratio and then calls zitishezhi, miaob_buju and addgongjutiao in that order. Closing the
' form ends the message loop on its thread.
Imports System.Windows.Forms.Control
Imports System.Data.SqlClient
Imports System.Net.Mail
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set on load as the form width divided by 1449. A 1449-pixel-wide form gives 1.0, and a
    ''' 2898-pixel-wide form gives 2.0.
    ''' </summary>
    Dim _scaleRatio As Single = 0 '横向变化比例
    Public miaobaback As Image
    Public miaobahead As Image
    Public _ornamentImage1 As Image '变幻的小图标01
    Public _ornamentImage2 As Image '变幻的小图标02
    Dim _headerOffset As Integer = 0
    ''' <summary>
    ''' Field initializers like these run when the form is constructed, before InitializeComponent
    ''' runs in Sub New.
    ''' </summary>
    Dim back_mb1 As New System.Windows.Forms.PictureBox
    Dim back_mb As New System.Windows.Forms.Panel
    Dim neir_mb As New System.Windows.Forms.Panel

    Public BasicInfoBox As New PictureBox '病人在 软件中读取到的信息
    Dim ConditionRecordBox As New PictureBox

    Dim zhenduan As New PictureBox
    Dim bingyin As New PictureBox
    Dim OrderBox As New PictureBox
    Dim chufang As New PictureBox
    Dim EffectBox As New PictureBox
    Public sousuo As New TextBox
    Dim _sectionCode1 As String = "S,Y,S"
    Dim _columnCount As Integer = 2
    Dim _verticalScrollBar As New VScrollBar '垂直方向的滚动条
    Dim _scrollPosition As Integer = 0
    Dim maxVlue As Integer = 200
    Dim spannr As Integer = 1
    Dim anncol As Integer = 0
    Dim _numberSegment3 As Integer = 6
    Public SystemNumber As String = "" '当前主面版中的系统编号 

    Dim font1 As New Font("楷体", 16, FontStyle.Bold)
    Dim _sectionCode2 As String = ",8,Z,0,"
    Dim jibenstring As String = "初诊日期,病历号,姓名,性别,年龄,座机,手机,病例类型,住址,邮箱,职业,备注"
    Public BasicInfoData As String = ""
    Dim _basicInfoToggled As Boolean = False
    Dim _sectionCode3 As String = "H,1,A,"
    Dim _modifyToggled As Boolean = False
    Dim _sectionCode4 As String = "1,N,G,"
    Dim _deleteToggled As Boolean = False
    Dim _numberSegment4 As Integer = 3
    Public RecordDate As String = ""
    Public chuanru_bq As String = ""
    Dim _recordCount As Integer = 0
    Dim _recordBottom As Integer = 200
    Dim ImageSize As Integer = 400
    Friend CurrentImage As Image
    Dim ImageListBox As New ListBox
    Dim _sectionCode5 As String = "Y,I,N,"
    Dim IsRecordDialogOpen As Boolean = False
    Dim IsImageDialogOpen As Boolean = False
    Dim _sectionCode6 As String = "G,J,I,"
    Public chuanru_zd As String = ""
    Public DiagnosisDate As String = ""
    Dim IsDiagnosisDialogOpen As Boolean = False
    Dim _maxRows As Integer = 9
    Dim _sectionCode7 As String = "T,U,A,N"
    Dim IsCauseDialogOpen As Boolean = False
    Dim IsOrderDialogOpen As Boolean = False
    Dim _orderData As String = ""
    Dim fontjf As New Font("宋体", 12)
    Dim IsPrescriptionEditing As Boolean = False
    Dim IsEffectEditing As Boolean = False
    Dim _treatmentData As String = ""
    Public CurrentIndex As Integer = 0
    Dim ItemListBox As New ListBox
    ''' <summary>
    ''' These arrays have no size when declared, so they are Nothing until assigned. Indexing one or
    ''' reading its Length first raises a NullReferenceException.
    ''' </summary>
    Dim RecordRows() As String ': 病人病历记录数据
    Dim bqjlsj_list As New ListBox
    Dim DiseaseRecordCodes As String = "" ': 病人病历记录编号
    Dim DiagnosisRows() As String ': 病人诊断数据
    Dim zdsj_list As New ListBox
    Dim _diagnosisCode As String = "" ': 病人诊断编号
    Dim bingyshuju() As String ': 病人病因数据
    Dim bysj_list As New ListBox
    Dim bybhstr As String = "" ': 病人病因编号
    Dim OrderData() As String ': 病人医嘱数据
    Dim yzsj_list As New ListBox
    Dim _orderCode As String = "" ': 病人医嘱编号
    Dim chufangshuju() As String ': 病人处方数据
    Public cfsj_list As New ListBox
    Dim PrescriptionCodes As String = "" ': 病人处方编号
    Dim EffectData() As String ': 病人疗效数据
    Dim lxsj_list As New ListBox
    Dim TherapyCodes As String = "" ': 病人疗效编号

    Dim Listb_ss As New ListBox
    Dim guanbiss As Boolean = False
    Dim ssind As Integer = -1
    Dim IsListUpdating As Boolean = False
    Dim stsind As Integer = 0

    Dim DiseaseToolLabels As New ArrayList
    Dim DiagnosisToolLabels As New ArrayList
    Dim DiagnosisListBox As New ListBox
    Dim CauseToolLabels As New ArrayList
    Dim CauseListBox As New ListBox
    Dim OrderToolLabels As New ArrayList
    Dim OrderListBox As New ListBox
    Dim PrescriptionToolLabels As New ArrayList
    Dim PrescriptionListBox As New ListBox
    Dim TherapyToolLabels As New ArrayList
    Dim EffectListBox As New ListBox

    Dim SelectedRecordIndex As Integer = 0 '病历的功能底卡的当前卡
    Dim _diagnosisSelectedIndex As Integer = 0 '诊断的功能底卡的当前卡
    Dim _causeSelectedIndex As Integer = 0 '病因的功能底卡的当前卡
    Dim _orderSelectedIndex As Integer = 0 '医嘱的功能底卡的当前卡
    Dim _prescriptionToolIndex As Integer = 0 '处方的功能底卡的当前卡
    Dim _effectSelectedIndex As Integer = 0 '疗效的功能底卡的当前卡
    Dim _cpuCodeA As String = "BFEBFBFF"
    Dim _cpuCodeB As String = "0001067"

    Dim weistr As String = "A" '功能颜色末字母

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form still disposes its handle and child controls
        ' even if disposing the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmzhumianban))
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(15, 194)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(86, 88)
        Me.ListBox1.TabIndex = 2
        Me.ListBox1.Visible = False
        '
        'Frmzhumianban
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 540)
        Me.Controls.Add(Me.ListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frmzhumianban"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "杏林中医"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

    Private Sub Frmmain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ExitThread stops the message loop on the calling thread and closes every window on it.
        ' Closing this form therefore shuts down the UI thread, not just this window.
        Application.ExitThread()
    End Sub

    Private Sub Frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _ornamentImage1 = OrnamentImage1
        _ornamentImage2 = OrnamentImage2
        miaobaback = backmb
        zitishezhi()
        ' Me.Width is an Integer, so the division yields a Double that narrows into the Single
        ' field. A width of 1366 gives about 0.943. The ratio is computed before the layout and
        ' toolbar calls below run.
        _scaleRatio = Me.Width / 1449
        ' CInt rounds to the nearest whole number, with halves going to the even neighbour. So
        ' 0.943 gives 1, 1.5 gives 2 and 2.5 gives 2. LayoutScale never receives the fractional
        ' part.
        LayoutScale = CInt(_scaleRatio)
        miaob_buju()
        addgongjutiao()
        ' yanzhengC is called only when myDataview_jbxx holds more than 10 rows. With 10 or fewer
        ' rows, load finishes without calling it.
        If myDataview_jbxx.Count > 10 Then
            yanzhengC()
        End If
    End Sub
End Class
