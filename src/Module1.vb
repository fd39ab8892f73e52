Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Module Module1
    Public backmb As Image
    Public OrnamentImage1 As Image
    Public OrnamentImage2 As Image
    Public GuideImage As Image
    Public GuideImageHover As Image
    ''' <summary>
    ''' The screen's working area, 0 until the main window's layout sets it. The dialogs subtract 324
    ''' and 155 from it for their bounds.
    ''' </summary>
    Public widb As Integer = 0
    Public FormHeightBase As Integer = 0
    Public headanniu01(4) As Image
    Public headanniu02(4) As Image
    Public username As String = ""
    Public userpassword As String = ""
    ''' <summary>
    ''' Every query on the jalnonia database opens its connection with this string.
    ''' </summary>
    Public ConnectionString As String = "Data Source=LocalHost\SQLEXPRESS;Initial Catalog=jalnonia;Integrated Security=True"
    Public sjDataSet As New DataSet
    Public myDataview_jbxx As DataView
    Public shaixuan_jbxx As DataView
    Public myDataview_yk As DataView
    Public shaixuan_yk As DataView
    Public ExtraCount As Integer = 0
    Public ZsyzText As String = ""
    Public LayoutScale As Integer = 0
    Public CurrentPatientName As String = "", CurrentAge As String = "", CurrentGender As String = ""
    Public CurrentCaseNumber As String = ""
    Public PrescriptionSettings As String = "", FrequencyText As String = ""
    Public TreatmentText As String = ""
    '检查控件是否为空，如果为空，返回错误信息
    Friend Function checkempty(ByVal strtext As String) As Boolean
        ' Whitespace-only text counts as empty. The message's OK and Cancel buttons both lead to
        ' False.
        If strtext.Trim = "" Then
            MessageBox.Show("数据输入不完整，请重新输入！", "错误提示信息", _
          MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
            Return (False)
        Else
            Return (True)
        End If
    End Function
    '对话框的渐变底色：淡蓝、白、蓝
    Friend Sub jianbianP(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim cb As New Drawing2D.ColorBlend(3)
        cb.Colors = New Color() {Color.FromArgb(255, 238, 246, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 192, 223, 252)}
        cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
        Dim lgb As New Drawing2D.LinearGradientBrush(New PointF(0, 0), New PointF(0, sender.Height), Color.Brown, Color.FromArgb(255, 245, 217, 132))
        lgb.InterpolationColors = cb
        e.Graphics.FillRectangle(lgb, New RectangleF(0, 0, sender.Width, sender.Height))
    End Sub
    ''' <summary>
    ''' The largest numeric code that the query's first column holds; Val reads text and NULL as 0.
    ''' </summary>
    Friend Function zuidabianhao(ByVal sql As String) As Integer
        Dim zuida As Integer = 0
        Dim cnn As New SqlConnection(ConnectionString)
        Dim cmd As New SqlCommand(sql, cnn)
        cnn.Open()
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            If Not dr.IsDBNull(0) Then zuida = Math.Max(zuida, CInt(Val(dr.GetString(0))))
        End While
        cnn.Close()
        cnn.Dispose()
        Return zuida
    End Function

End Module
