Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class Frmzhumianban
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' EffectListBox holds ascending numeric Y boundaries, one per entry; the three
    ''' TherapyToolLabels move 15 pixels below the top of the entry under the mouse, and
    ''' _effectSelectedIndex records that entry.
    ''' </summary>
    Private Sub OnEffectRecordMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim dingbuzhi As Integer
        Dim i As Integer
        Dim gaodu As Integer
        dingbuzhi = 15
        If EffectListBox.Items.Count > 1 Then
            For i = 1 To EffectListBox.Items.Count - 1
                gaodu = EffectListBox.Items(i)
                ' This test runs on every pass of the loop, and this branch has no Exit For, so
                ' the loop keeps going after setting index 0.
                If e.Y <= EffectListBox.Items(0) Then
                    For j As Integer = 0 To 2
                        Me.TherapyToolLabels(j).Top = dingbuzhi
                    Next
                    Me._effectSelectedIndex = 0
                Else
                    ' For boundaries {40, 90, 130} and Y = 60, pass i = 1 matches (40 ≤ 60 ≤ 90),
                    ' so Top = 15 + 40 = 55 and the index becomes 1. A Y below the last boundary
                    ' matches nothing and leaves labels and index unchanged.
                    If e.Y <= gaodu And e.Y >= EffectListBox.Items(i - 1) Then
                        For j As Integer = 0 To 2
                            Me.TherapyToolLabels(j).Top = dingbuzhi + EffectListBox.Items(i - 1)
                        Next
                        Me._effectSelectedIndex = i
                        Exit For
                    End If
                End If
            Next
        ElseIf EffectListBox.Items.Count = 1 Then
            For j As Integer = 0 To 2
                Me.TherapyToolLabels(j).Top = dingbuzhi
            Next
            Me._effectSelectedIndex = 0
        ElseIf EffectListBox.Items.Count = 0 Then
            ' With no entries the labels return to the top, but _effectSelectedIndex keeps its
            ' previous value.
            For j As Integer = 0 To 2
                Me.TherapyToolLabels(j).Top = dingbuzhi
            Next
        End If
    End Sub
    ''' <summary>
    ''' An empty FrequencyText ends the check at once.
    ''' </summary>
    Private Sub yanzhengC()
        If FrequencyText = "" Then
            Exit Sub
        End If
        '加密的一部分哟，产生生成证书的依据
        Dim cpustr2 As String = _cpuCodeA + FrequencyText + _cpuCodeB

        ' weistr here still holds whatever was loaded before, because ReadLicenseFile is only
        ' called further down.
        cpustr2 = weistr + cpustr2   '这是原先加密的，保证加密号原来已经产生，然后匹配证书是否对的上


        Dim zhenggai As String
        Dim str17 As String

        ' The five numbers are joined with no separator, so the values 1, 2, 3, 4, 5 give "12345".
        zhenggai = _headerOffset.ToString & _columnCount.ToString & _numberSegment3.ToString & _numberSegment4.ToString & _maxRows.ToString
        str17 = _sectionCode1 & _sectionCode2 & _sectionCode3 & _sectionCode4 & _sectionCode5 & _sectionCode6 & _sectionCode7
        Dim szArray() As String

        szArray = str17.Split(CChar(","))

        If Len(FrequencyText) > 0 Then
            ' Comma pieces and FrequencyText characters are interleaved only while pieces remain.
            ' For example, pieces {"a","b"} with FrequencyText "XYZ" append "aXbY", and "Z" is
            ' dropped.
            For i As Integer = 0 To Len(FrequencyText) - 1 Step 1
                If i < szArray.Count Then
                    zhenggai = zhenggai & szArray(i) & FrequencyText(i)
                End If
            Next
        End If

        ZsyzText = zhenggai    '注意，这一步很重要
        ' Reading the file replaces weistr with the file's full contents. If the read fails,
        ' weistr is left as it was.
        ReadLicenseFile()

        ' Any difference from the loaded text opens the registration form, with cpustr2 shown in
        ' its code box.
        If zhenggai <> weistr Then
            Dim Frm1 As New RegistrationForm
            Frm1.CodeTextBox.Text = cpustr2
            ZsyzText = zhenggai
            If Frm1.ShowDialog() = DialogResult.OK Then
                SaveLicenseToDatabase(weistr)
                MessageBox.Show("注册成功！")
            End If

        End If
    End Sub

    ''' <summary>
    ''' StreamWriter(path) replaces any existing zs.sys in the startup folder, and WriteLine adds a
    ''' line break after str.
    ''' </summary>
    Private Sub xieruzhengshu(ByVal str As String)
        Dim path As String
        path = Application.StartupPath & "\zs.sys"

        Using sw As StreamWriter = New StreamWriter(path)
            sw.WriteLine(str)
            sw.Close()

        End Using

    End Sub
    ''' <summary>
    ''' All exceptions, such as a missing file, are swallowed here.
    ''' </summary>
    Private Sub ReadLicenseFile()
        Dim path As String
        path = Application.StartupPath & "\zs.sys"
        Try

            Using sr As StreamReader = New StreamReader(path)
                Dim str As String = sr.ReadToEnd()
                weistr = ""
                weistr = str
                sr.Close()

            End Using
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The insert lists no column names, so the two values fill the table's columns in order: type
    ''' "证书设置" first, then str.
    ''' </summary>
    Private Sub SaveLicenseToDatabase(ByVal str As String)    '将证书存入库中。
        Dim conn As New SqlConnection(ConnectionString)
        Dim Cmd = New SqlCommand("insert into 设置 values(@shezhileixing,@shezhixinxi)", conn)
        ' The fourth argument only names a source column for data adapters; the values are set
        ' directly below.
        Cmd.Parameters.Add("@shezhileixing", SqlDbType.VarChar, 50, "设置类型")
        Cmd.Parameters.Add("@shezhixinxi", SqlDbType.VarChar, 1500, "设置信息")
        Cmd.Parameters("@shezhileixing").Value = "证书设置"
        Cmd.Parameters("@shezhixinxi").Value = str

        conn.Open()
        Cmd.ExecuteNonQuery()

        conn.Close()
        conn.Dispose()
    End Sub
    ''' <summary>
    ''' It writes to the same zs.sys path as xieruzhengshu and behaves the same way.
    ''' </summary>
    Private Sub WriteCpuFile(ByVal str As String)
        Dim path As String
        path = Application.StartupPath & "\zs.sys"

        Using sw As StreamWriter = New StreamWriter(path)
            sw.WriteLine(str)
            sw.Close()

        End Using
    End Sub

End Class
