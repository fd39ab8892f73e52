Imports System.IO
Public Class Tupian
    ''' <summary>
    ''' 病情编号 of the record whose pictures the dialog shows.
    ''' </summary>
    Public dqbqbh As String = ""
    ''' <summary>
    ''' The record's 图片 field as the record panel reads it: ",id,id", or "," when it has none.
    ''' </summary>
    Public dqtup As String = ","
    ''' <summary>
    ''' The panel that opened the dialog: "bqjl" for condition records.
    ''' </summary>
    Public dymb As String = ""
    Dim tupianbh As New List(Of String)

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        baocuntp()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Tupian_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Bounds = New Rectangle(161, 128, widb - 324, FormHeightBase - 155)
        OK_Button.Top = 10
        Cancel_Button.Top = 10
        AddButton.Top = 10
        PicturePanel.Bounds = New Rectangle(20, 46, Me.Width - 40, Me.Height - 66)
        AddHandler Me.Paint, AddressOf jianbianP
    End Sub

    ''' <summary>
    ''' The default instance is shown again for each record, so the list is rebuilt every time the
    ''' dialog opens.
    ''' </summary>
    Private Sub Tupian_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            tupianbh.Clear()
            PicturePanel.Controls.Clear()
            For Each bh As String In dqtup.Remove(0, 1).Split(",")
                If bh <> "" Then xianshi(bh)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds picture bh of 图片 to the list, drawn through the record panel's own loader.
    ''' </summary>
    Private Sub xianshi(ByVal bh As String)
        Frmzhumianban.CurrentImage = Nothing
        Frmzhumianban.qutupianbq(bh)
        Dim pb As New PictureBox
        PicturePanel.Controls.Add(pb)
        pb.Size = New Size(200, 150)
        pb.SizeMode = PictureBoxSizeMode.Zoom
        pb.Image = Frmzhumianban.CurrentImage
        tupianbh.Add(bh)
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "图片|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            dlg.Multiselect = True
            If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then tianjia(dlg.FileNames)
        End Using
    End Sub

    ''' <summary>
    ''' Stores each file as a new "打印" picture of 图片, numbered after the largest 图片编号.
    ''' </summary>
    Private Sub tianjia(ByVal wenjian() As String)
        For Each wj As String In wenjian
            Dim bh As String = (zuidabianhao("select 图片编号 from 图片") + 1).ToString
            Dim myCnn As New SqlClient.SqlConnection(ConnectionString)
            Dim myCmd As New SqlClient.SqlCommand("insert into 图片 values(@tupianbianhao,@tupianleixing,@tupian)", myCnn)
            myCmd.Parameters.AddWithValue("@tupianbianhao", bh)
            myCmd.Parameters.AddWithValue("@tupianleixing", "打印")
            myCmd.Parameters.AddWithValue("@tupian", File.ReadAllBytes(wj))
            myCnn.Open()
            myCmd.ExecuteNonQuery()
            myCnn.Close()
            myCnn.Dispose()
            xianshi(bh)
        Next
    End Sub

    ''' <summary>
    ''' Writes the list back to the record in the ",id,id" form the record panel reads.
    ''' </summary>
    Private Sub baocuntp()
        Dim myCnn As New SqlClient.SqlConnection(ConnectionString)
        Dim myCmd As New SqlClient.SqlCommand("update 病情记录 set 图片=@tupian where 病情编号=@bingqingbianhao", myCnn)
        myCmd.Parameters.AddWithValue("@tupian", "," & String.Join(",", tupianbh))
        myCmd.Parameters.AddWithValue("@bingqingbianhao", dqbqbh)
        myCnn.Open()
        myCmd.ExecuteNonQuery()
        myCnn.Close()
        myCnn.Dispose()
    End Sub
End Class
