Imports System.ComponentModel
Imports System.IO
Imports System.IO.File
Imports System.Data.SqlClient

Public Partial Class Frmlogin
	''' <summary>
	''' qd01 and qd02 are the normal and hover images for pbqd, and qx01 and qx02 are the same pair
	''' for pbqx. Load fills them before buju_login assigns the first image of each pair.
	''' </summary>
	Dim qd01 As Bitmap
	Dim qd02 As Bitmap
	Dim qx01 As Bitmap
	Dim qx02 As Bitmap
    ''' <summary>
    ''' These controls exist from construction but only become visible parts of the form when
    ''' buju_login adds them to Controls.
    ''' </summary>
    Dim txtyonghuming As New TextBox
    Dim txtmima As New TextBox
    Dim pbqd As New PictureBox
    Dim pbqx As New PictureBox
    Dim yhmlistb As New ListBox
    ''' <summary>
    ''' sql and baoming are shared scratch fields. Each import routine overwrites them just before
    ''' calling loadsjk, so their values only mean something during that call.
    ''' </summary>
    Dim sql As String = ""
    Dim baoming As String = ""
    Dim sljstr As String = ""
    ''' <summary>
    ''' dycsjk holds the raw text of dycsjk.sys as read by dudiyicisjk. Only the exact text "1"
    ''' makes fujiashujuku copy and attach the database files.
    ''' </summary>
    Dim dycsjk As String = ""
    ''' <summary>
    ''' The typed name and password are trimmed and passed as parameters. Fill opens and closes the
    ''' connection itself, and the first table of the new DataSet comes back. An empty table means
    ''' no user matched, and yanmima treats any row at all as a successful login.
    ''' </summary>
    Public Function runselectsql() As DataTable
        Dim sqlcnn As New SqlConnection(ConnectionString)
        Dim adp As SqlDataAdapter
        Dim yonghu As DataSet
        Dim selectsql As String
        selectsql = "select * from 用户表 where 用户名 =@yonghuming and 密码=@mima"
        adp = New SqlDataAdapter(selectsql, sqlcnn)
        adp.SelectCommand.Parameters.AddWithValue("@yonghuming", txtyonghuming.Text.Trim)
        adp.SelectCommand.Parameters.AddWithValue("@mima", txtmima.Text.Trim)
        yonghu = New DataSet
        adp.Fill(yonghu)
        Return yonghu.Tables(0)
    End Function
    ''' <summary>
    ''' Ending the thread's message loop here means closing this window ends the program. That is
    ''' why a successful login hides this form instead of closing it.
    ''' </summary>
    Private Sub Frmlogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Application.ExitThread()
    End Sub
    ''' <summary>
    ''' The order matters: qd01 and qx01 must be loaded before buju_login assigns them. The database
    ''' must be attached before the first query runs. daoruzssz must fill TreatmentText before
    ''' dudnsnm reaches randxlh, which reads it.
    ''' </summary>
    Private Sub Frmlogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.BackgroundImage = System.Drawing.Image.FromFile(Application.StartupPath + "/login02.png")
        qd01 = Image.FromFile(Application.StartupPath + "/qd01.png")
        qd02 = Image.FromFile(Application.StartupPath + "/qd02.png")
        qx01 = Image.FromFile(Application.StartupPath + "/qx01.png")
        qx02 = Image.FromFile(Application.StartupPath + "/qx02.png")
        ' Constructing a second Bitmap from tmpbmp and disposing tmpbmp lets backmb keep an
        ' independent copy while releasing the lock the first Bitmap holds on back01.jpg.
        Dim tmpbmp As New Bitmap(Application.StartupPath + "/back01.jpg")
        Dim backbmp As New Bitmap(tmpbmp)
        tmpbmp.Dispose()
        backmb = backbmp
        OrnamentImage1 = Image.FromFile(Application.StartupPath + "/ss01.jpg")
        OrnamentImage2 = Image.FromFile(Application.StartupPath + "/ss02.jpg")
        ' Index 0 to 4 each pairs an image with its "-2" counterpart, so both arrays need at least
        ' five slots.
        headanniu01(0) = Image.FromFile(Application.StartupPath + "/an01.jpg")
        headanniu02(0) = Image.FromFile(Application.StartupPath + "/an01-2.jpg")
        headanniu01(1) = Image.FromFile(Application.StartupPath + "/an02.jpg")
        headanniu02(1) = Image.FromFile(Application.StartupPath + "/an02-2.jpg")
        headanniu01(2) = Image.FromFile(Application.StartupPath + "/an03.jpg")
        headanniu02(2) = Image.FromFile(Application.StartupPath + "/an03-2.jpg")
        headanniu01(3) = Image.FromFile(Application.StartupPath + "/an04.jpg")
        headanniu02(3) = Image.FromFile(Application.StartupPath + "/an04-2.jpg")
        headanniu01(4) = Image.FromFile(Application.StartupPath + "/an05.jpg")
        headanniu02(4) = Image.FromFile(Application.StartupPath + "/an05-2.jpg")

        fujiashujuku()
        buju_login()
        morenshezhi()
        duyonghuming()
        daorushuju()
        daoruzssz()
        dudnsnm()
    End Sub
    Private Sub buju_login()
        Me.Controls.Add(txtyonghuming)
        With txtyonghuming
            ' The bounds are fixed pixels laid over login02.png. The name box spans y 59 to 81,
            ' and the password box starts at y 131.
            .Bounds = New Rectangle(142, 59, 160, 22)
            .Font = New Font("华文行楷", 16)
            .BorderStyle = BorderStyle.None
            .TextAlign = HorizontalAlignment.Center
        End With
        AddHandler txtyonghuming.MouseClick, AddressOf txtyonghumingMC
        AddHandler txtyonghuming.KeyDown, AddressOf txtyonghumingKD

        Me.Controls.Add(txtmima)
        With txtmima
            .Bounds = New Rectangle(142, 131, 160, 22)
            .Font = New Font("Arial", 15, FontStyle.Bold)
            ' PasswordChar only masks what is shown; Text still holds the real characters that
            ' runselectsql sends.
            .PasswordChar = "*"
            .BorderStyle = BorderStyle.None
            .TextAlign = HorizontalAlignment.Center
        End With
        AddHandler txtmima.KeyDown, AddressOf txtmimaKD

        Me.Controls.Add(pbqd)
        With pbqd
            .Bounds = New Rectangle(50, 190, 119, 49)
            .Image = qd01
        End With
        AddHandler pbqd.MouseEnter, AddressOf pbqdME
        AddHandler pbqd.MouseLeave, AddressOf pbqdML
        AddHandler pbqd.MouseClick, AddressOf pbqdMC

        Me.Controls.Add(pbqx)
        With pbqx
            .Bounds = New Rectangle(198, 190, 119, 49)
            .Image = qx01
        End With
        AddHandler pbqx.MouseEnter, AddressOf pbqxME
        AddHandler pbqx.MouseLeave, AddressOf pbqxML
        AddHandler pbqx.MouseClick, AddressOf pbqxMC
        'yhmlistb
        Me.Controls.Add(yhmlistb)
        With yhmlistb
            ' At y 90 the list sits just under the name box and can reach over the password box.
            ' It is brought to the front so it draws above the password box, and it starts hidden
            ' until the name box is clicked.
            .Bounds = New Rectangle(137, 90, 170, 60)
            .Font = New Font("华文行楷", 16)
            .BringToFront()
            .Hide()
        End With
        AddHandler yhmlistb.SelectedIndexChanged, AddressOf yhmlistbSIC
    End Sub
    ''' <summary>
    ''' Enter and Down both move to the password box. The list is hidden after every key, including
    ''' ordinary typing, so it closes as soon as the user types a name.
    ''' </summary>
    Private Sub txtyonghumingKD(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            txtmima.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            txtmima.Focus()
        End If
        yhmlistb.Hide()
    End Sub
    ''' <summary>
    ''' Up returns to the name box, and Enter submits the same way a click on pbqd does.
    ''' </summary>
    Private Sub txtmimaKD(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Up Then
            txtyonghuming.Focus()
        End If
        If e.KeyCode = Keys.Enter Then
            yanmima()
        End If
    End Sub
    ''' <summary>
    ''' sender is the list box, reached late-bound. The check against -1 skips the event raised when
    ''' the selection is cleared. Choosing the item that is already selected raises no event, so it
    ''' will not copy the name again.
    ''' </summary>
    Private Sub yhmlistbSIC(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        i = sender.SelectedIndex
        If i > -1 Then
            Dim str As String
            str = sender.Items(i)
            txtyonghuming.Text = str
            sender.Hide()
        End If
    End Sub
    ''' <summary>
    ''' A click reopens the list; a key press in the name box or a selection closes it again.
    ''' </summary>
    Private Sub txtyonghumingMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        yhmlistb.Show()
    End Sub
    Private Sub pbqdME(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Image = qd02
    End Sub
    Private Sub pbqdML(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Image = qd01
    End Sub
    Private Sub pbqdMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        yanmima()
    End Sub
    ''' <summary>
    ''' The name is checked before the password, so only the first field checkempty rejects gets
    ''' focus. On a match, the trimmed name and password are kept in username and userpassword for
    ''' other forms, and Frmzhumianban is shown.
    ''' </summary>
    Private Sub yanmima()
        If Not checkempty(txtyonghuming.Text) Then
            txtyonghuming.Focus()
            Return
        End If
        If Not checkempty(txtmima.Text) Then
            txtmima.Focus()
            Return
        End If
        Dim denglud As DataTable
        denglud = runselectsql()
        If denglud.Rows.Count <> 0 Then
            username = txtyonghuming.Text.Trim
            userpassword = txtmima.Text.Trim
            Frmzhumianban.Show()
            Me.Hide()
        Else
            MessageBox.Show("密码不正确，请重新输入密码", _
            "提示信息", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtmima.Text = ""
            txtmima.Focus()
        End If
    End Sub
    Private Sub pbqxME(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Image = qx02
    End Sub
    Private Sub pbqxML(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.Image = qx01
    End Sub
    Private Sub pbqxMC(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.ExitThread()
    End Sub
    ''' <summary>
    ''' The list gets one entry per non-null name. A null name is skipped, and an error on one row
    ''' shows a message and moves on to the next row. The height is (count + 1) rows below six
    ''' items, so 3 names give 4 rows and 0 names give 1 row. From six items on it is capped at 7
    ''' rows.
    ''' </summary>
    Private Sub duyonghuming()
        yhmlistb.Items.Clear()
        Dim sqlconn As New SqlConnection(ConnectionString)
        Dim sqlcmd As New SqlCommand
        sqlcmd.Connection = sqlconn
        sqlcmd.CommandText = "select 用户名 from 用户表"
        Dim str As String
        sqlconn.Open()
        Dim mess As SqlDataReader = sqlcmd.ExecuteReader
        str = ""
        While mess.Read
            Try
                If mess.IsDBNull(0) Then
                    str = ""
                Else
                    str = mess.GetString(0)
                    yhmlistb.Items.Add(str)
                End If
            Catch
                MsgBox(Err.Description)
            End Try
        End While
        sqlconn.Close()
        sqlconn.Dispose()
        If yhmlistb.Items.Count < 6 Then
            yhmlistb.Height = yhmlistb.ItemHeight * (yhmlistb.Items.Count + 1)
        Else
            yhmlistb.Height = yhmlistb.ItemHeight * 7
        End If
    End Sub
    ''' <summary>
    ''' If several setting rows match, the last non-null one wins. A null value or no row at all
    ''' leaves txtyonghuming unchanged.
    ''' </summary>
    Private Sub morenshezhi()
        Dim sqlconn As New SqlConnection(ConnectionString)
        Dim sqlcmd As New SqlCommand
        sqlcmd.Connection = sqlconn
        sqlcmd.CommandText = "select 设置信息 from 设置 where 设置类型=@shezhileixing"
        sqlcmd.Parameters.AddWithValue("shezhileixing", "默认用户名")
        Dim str As String
        sqlconn.Open()
        Dim mess As SqlDataReader = sqlcmd.ExecuteReader
        str = ""
        While mess.Read
            Try
                If mess.IsDBNull(0) Then
                    str = ""
                Else
                    str = mess.GetString(0)
                    txtyonghuming.Text = str
                End If
            Catch
                MsgBox(Err.Description)
            End Try
        End While
        sqlconn.Close()
        sqlconn.Dispose()
    End Sub
    ''' <summary>
    ''' The rows go into the shared sjDataSet under tablename. A failure only shows a message, so
    ''' the named table may not exist afterwards. Calling again with the same tablename adds rows to
    ''' the existing table.
    ''' </summary>
    Private Sub loadsjk(ByVal sqlstr As String, ByVal tablename As String)
        Dim sqlconn As New SqlConnection(ConnectionString)
        Dim sqlcmd As New SqlCommand
        sqlcmd.Connection = sqlconn
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.CommandText = sqlstr
        Dim sqladp As New SqlDataAdapter
        sqladp.SelectCommand = sqlcmd
        Try
            sqlconn.Open()
            sqladp.Fill(sjDataSet, tablename)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            sqlconn.Close()
        End Try
        sqlconn.Dispose()
        sqlcmd.Dispose()
    End Sub
    Private Sub daorushuju()
        daorujibenxinxi()
        daoruyaoku()
    End Sub
    ''' <summary>
    ''' Both views wrap the same table, so they see the same rows but keep separate filters and sort
    ''' orders.
    ''' </summary>
    Public Sub daorujibenxinxi()
        sql = "select * from 基本信息 order by 系统编号"
        baoming = "基本信息"
        loadsjk(sql, baoming)
        myDataview_jbxx = New DataView(sjDataSet.Tables(baoming))
        shaixuan_jbxx = New DataView(sjDataSet.Tables(baoming))
    End Sub
    Public Sub daoruyaoku()
        sql = "select * from 药库 order by 处方用名"
        baoming = "药库"
        loadsjk(sql, baoming)
        myDataview_yk = New DataView(sjDataSet.Tables(baoming))
        shaixuan_yk = New DataView(sjDataSet.Tables(baoming))
    End Sub
    ''' <summary>
    ''' Pending changes to the named table in sjDataSet go back through an adapter whose only
    ''' command is the given SELECT. Errors are shown and swallowed.
    ''' </summary>
    Private Sub updatesjk(ByVal sqlstr As String, ByVal tablename As String)
        Dim sqlconn As New SqlConnection(ConnectionString)

        Dim sqlcmd As New SqlCommand
        sqlcmd.Connection = sqlconn
        sqlcmd.CommandType = CommandType.Text
        sqlcmd.CommandText = sqlstr
        Dim sqladp As New SqlDataAdapter
        sqladp.SelectCommand = sqlcmd
        Try
            sqlconn.Open()
            sqladp.Update(sjDataSet, tablename)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            sqlconn.Close()
        End Try
        sqlconn.Dispose()
        sqlcmd.Dispose()
    End Sub
    Private Sub dudnsnm()
        randxlh()
    End Sub
    ''' <summary>
    ''' Any failure reading the file is ignored. An empty result is replaced by the marker
    ''' "ABCD888", which randxlh later tests for.
    ''' </summary>
    Private Sub duCPUxuliehao()
        Dim AID As String = "C:\Program Files\mbsais\zs.sysmb"
        Try
            Using reader As StreamReader = New StreamReader(AID)
                Dim text As String = reader.ReadToEnd()
                FrequencyText = text
                reader.Close()
            End Using
        Catch ex As Exception

        End Try
        If FrequencyText = "" Then
            FrequencyText = "ABCD888"
        End If

    End Sub
    Private Sub duwangkaMAC()

    End Sub
    ''' <summary>
    ''' The current time text has "-", ":" and spaces turned into digits, and five characters from
    ''' index 12 are prepended. Now.ToString must therefore give at least 17 characters, or
    ''' Substring throws.
    ''' </summary>
    Private Sub randxlh()
        Dim systime As String = Now.ToString
        systime = systime.Replace("-", "8")
        systime = systime.Replace(":", "6")
        systime = systime.Replace(" ", "0")
        systime = systime.Substring(12, 5) + systime
        duCPUxuliehao()
        ' TreatmentText was filled earlier by daoruzssz during Load.
        If TreatmentText = "" Then FrequencyText = "ABCD888"
        Dim abc As String
        abc = "9,2,0,1,8,A,E,6,C,D"
        Dim tmpstr() As String = abc.Split(",")
        Dim strlen As Integer
        Dim tmpstr01 As String = ""
        Dim tmpstr02 As String = ""
        ' Only while FrequencyText still holds the marker is each character replaced by the table
        ' entry at its Val. For example, "3" takes tmpstr(3), the fourth entry. Characters that
        ' are not digits give Val 0 and take the first entry.
        If FrequencyText = "ABCD888" Then
            strlen = Len(systime)
            If strlen > 0 Then
                For i = 0 To Len(systime) - 1
                    tmpstr01 = systime.Substring(i, 1)
                    tmpstr02 = tmpstr02 + tmpstr(Val(tmpstr01))
                Next
            End If
            FrequencyText = tmpstr02
        End If
    End Sub
    ''' <summary>
    ''' When several rows match, the last one wins. A null value sets TreatmentText to empty, and no
    ''' row leaves it unchanged.
    ''' </summary>
    Private Sub daoruzssz()
        Dim sqlconn As New SqlConnection(ConnectionString)
        Dim sqlcmd As New SqlCommand
        sqlcmd.Connection = sqlconn
        sqlcmd.CommandText = "select 设置信息 from 设置 where 设置类型=@shezhilx"
        sqlcmd.Parameters.AddWithValue("@shezhilx", "证书设置")
        sqlconn.Open()
        Dim mess As SqlDataReader = sqlcmd.ExecuteReader
        While mess.Read
            Try
                If mess.IsDBNull(0) Then
                    TreatmentText = ""
                Else
                    TreatmentText = mess.GetString(0)
                End If
            Catch
                MsgBox(Err.Description)
            End Try
        End While
        sqlconn.Close()
        sqlconn.Dispose()
    End Sub
    ''' <summary>
    ''' The flag is rewritten only after both the copy and the attach succeed. If either throws, the
    ''' exception leaves Load and the flag stays as it was, so the next start tries again.
    ''' </summary>
    Private Sub fujiashujuku()
        dudiyicisjk()
        If dycsjk = "1" Then
            fuzhisjk()
            fujiamdf()
            xierudyc("2")
        End If
    End Sub
    ''' <summary>
    ''' CopyFile without an overwrite argument throws when the target file already exists.
    ''' </summary>
    Private Sub fuzhisjk()
        Dim sourcefname As String = Application.StartupPath + "\jalnonia.mdf"
        Dim targetfname As String = "C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\" _
                                            & "jalnonia.mdf"
        My.Computer.FileSystem.CopyFile( _
            sourcefname, _
            targetfname)
        sourcefname = Application.StartupPath + "\jalnonia_log.ldf"
        targetfname = "C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data\" _
                                            & "jalnonia_log.ldf"
        My.Computer.FileSystem.CopyFile( _
            sourcefname, _
            targetfname)
    End Sub
    ''' <summary>
    ''' The attach runs against master on the local SQLEXPRESS instance using Windows
    ''' authentication. The paths must match the targets fuzhisjk copied to.
    ''' </summary>
    Private Sub fujiamdf()
        Dim constr As String = "Data Source=LocalHost\SQLEXPRESS;Initial Catalog=master;Integrated Security=True"
        Dim mdfname As String = "jalnonia"
        Dim pathname As String = "C:\Program Files\Microsoft SQL Server\MSSQL.1\MSSQL\Data"
        Dim p1 As String
        Dim p2 As String
        p1 = pathname + "\jalnonia.mdf"
        p2 = pathname + "\jalnonia_log.ldf"
        Dim AttachSQL As String = "EXEC sp_attach_db @dbname= '" & mdfname & "',@filename1 =  '" & p1 & "',@filename2 =  '" & p2 & "'"
        Dim sqlcnn As New SqlConnection(constr)
        Dim comm As New SqlCommand(AttachSQL, sqlcnn)
        sqlcnn.Open()
        comm.ExecuteNonQuery()
        sqlcnn.Close()
    End Sub
    ''' <summary>
    ''' Every user name is appended to sljstr without resetting it first, so repeated calls keep
    ''' growing it. Any connection or query failure is silently swallowed.
    ''' </summary>
    Private Sub shilianjie()
        Try
            Dim sqlconn As New SqlConnection(ConnectionString)
            Dim sqlcmd As New SqlCommand
            sqlcmd.Connection = sqlconn
            sqlcmd.CommandText = "select 用户名 from 用户表"
            Dim str As String
            sqlconn.Open()
            Dim mess As SqlDataReader = sqlcmd.ExecuteReader
            str = ""
            While mess.Read
                Try
                    If mess.IsDBNull(0) Then
                        str = ""
                    Else
                        str = mess.GetString(0)
                    End If
                    sljstr = sljstr + str
                Catch
                    MsgBox(Err.Description)
                End Try
            End While
            sqlconn.Close()
            sqlconn.Dispose()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' A missing or unreadable file leaves dycsjk empty, and the default "2" then skips the attach.
    ''' ReadToEnd keeps line breaks, so a file containing "1" followed by a newline does not match
    ''' "1".
    ''' </summary>
    Private Sub dudiyicisjk()
        Dim AID As String = Application.StartupPath + "\dycsjk.sys"
        Try
            Using reader As StreamReader = New StreamReader(AID)
                Dim text As String = reader.ReadToEnd()
                dycsjk = text
                reader.Close()
            End Using
        Catch ex As Exception

        End Try
        If dycsjk = "" Then dycsjk = "2"
    End Sub
    ''' <summary>
    ''' StreamWriter here replaces the file's contents, and WriteLine adds a line break after the
    ''' value.
    ''' </summary>
    Private Sub xierudyc(ByVal str As String)
        Dim AID As String = Application.StartupPath + "\dycsjk.sys"
        Using sw As StreamWriter = New StreamWriter(AID)
            sw.WriteLine(str)
            sw.Close()
        End Using
    End Sub
End Class
