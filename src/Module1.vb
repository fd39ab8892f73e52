Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Module Module1
    Public backmb As Image
    Public ScreenImageOne As Image
    Public ScreenImageTwo As Image
    Public GuideImage As Image
    Public GuideImageHover As Image
    ''' <summary>
    ''' These stay 0 until assigned. TreatmentEvaluationForm subtracts 324 and 155 from them for its
    ''' bounds.
    ''' </summary>
    Public widb As Integer = 0
    Public FormHeightBase As Integer = 0
    Public headanniu01(4) As Image
    Public headanniu02(4) As Image
    Public username As String = ""
    Public userpassword As String = ""
    ''' <summary>
    ''' Every query in TreatmentEvaluationForm opens its connection with this string.
    ''' </summary>
    Public ConnectionString As String = "Data Source=LocalHost\SQLEXPRESS;Initial Catalog=jalnonia;Integrated Security=True"
    Public sjDataSet As New DataSet
    Public myDataview_jbxx As DataView
    Public shaixuan_jbxx As DataView
    Public myDataview_yk As DataView
    Public shaixuan_yk As DataView
    Public ExtraCount As Integer = 0
    Public ZsyzText As String = ""
    Public SelectedLevel As Integer = 0
    Public CurrentItemName As String = "", CurrentAgeGroup As String = "", CurrentGender As String = ""
    Public CurrentCaseHistory As String = ""
    Public PrescriptionText As String = "", FrequencyText As String = ""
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

End Module
