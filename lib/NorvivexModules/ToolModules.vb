' The modules that do one job: change the password, update the web site, back up the database.
Imports System.Data.SqlClient

Namespace Norvivex4ChangePass
    ''' <summary>
    ''' Changes the user's password ([User].Password) after checking the current one.
    ''' </summary>
    Public Class clsNorvivex4ChangePass
        ''' <summary>
        ''' Shows the change-password dialog modally; the Using block disposes the form once
        ''' ShowDialog returns.
        ''' </summary>
        Public Sub Main(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String, ByVal iMode As Integer)
            Using frm As New frmChangePass(sConnect, iUserId)
                frm.ShowDialog()
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' The dialog's three password boxes hide their text, and lblMsg reports a mismatch, a wrong
    ''' current password or a database error.
    ''' </summary>
    Public Class frmChangePass
        Inherits Form

        Private sConnect As String
        Private iUserId As Integer
        Friend WithEvents txtOld As New TextBox With {.Name = "txtOld", .UseSystemPasswordChar = True, .Dock = DockStyle.Top}
        Friend WithEvents txtNew As New TextBox With {.Name = "txtNew", .UseSystemPasswordChar = True, .Dock = DockStyle.Top}
        Friend WithEvents txtRepeat As New TextBox With {.Name = "txtRepeat", .UseSystemPasswordChar = True, .Dock = DockStyle.Top}
        Friend WithEvents lblMsg As New Label With {.Name = "lblMsg", .Dock = DockStyle.Top, .Height = 30}
        Friend WithEvents btnOK As New Button With {.Name = "btnOK", .Text = "تغییر رمز", .Dock = DockStyle.Bottom}

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer)
            Me.sConnect = sConnect
            Me.iUserId = iUserId
            ' Top-docked controls stack in reverse of the order they are added here, so from the
            ' top the form reads: current-password label and box, new, repeat, then lblMsg, with
            ' btnOK docked at the bottom.
            Controls.AddRange({lblMsg, txtRepeat, New Label With {.Text = "تکرار رمز جدید", .Dock = DockStyle.Top}, txtNew, New Label With {.Text = "رمز جدید", .Dock = DockStyle.Top},
                               txtOld, New Label With {.Text = "رمز فعلی", .Dock = DockStyle.Top}, btnOK})
            RightToLeft = RightToLeft.Yes
            ClientSize = New Size(300, 200)
            Text = "تغییر رمز"
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            ' The mismatch check runs before any connection is opened; the dialog stays open with
            ' the message shown.
            If txtNew.Text <> txtRepeat.Text Then lblMsg.Text = "رمز جدید و تکرار آن یکی نیستند." : Exit Sub
            Try
                Using cn As New SqlConnection(sConnect)
                    cn.Open()
                    ' One UPDATE both checks and changes the password: the row matches only when
                    ' Id and the current Password both match, so a wrong current password (or an
                    ' unknown user) changes nothing and ExecuteNonQuery returns 0.
                    Dim cmd As New SqlCommand("UPDATE [User] SET [Password] = @New WHERE [Id] = @Id AND [Password] = @Old", cn)
                    cmd.Parameters.AddWithValue("@New", txtNew.Text)
                    cmd.Parameters.AddWithValue("@Id", iUserId)
                    cmd.Parameters.AddWithValue("@Old", txtOld.Text)
                    ' Exit Sub inside Using still closes the connection, and DialogResult stays
                    ' unset, so the dialog stays open for another try.
                    If cmd.ExecuteNonQuery() = 0 Then lblMsg.Text = "رمز فعلی درست نیست." : Exit Sub
                End Using
                ' Setting DialogResult closes the dialog shown by ShowDialog in Main.
                DialogResult = DialogResult.OK
            Catch ex As Exception
                lblMsg.Text = ex.Message
                ' A failure is logged through clsBug as well as shown in lblMsg; the dialog stays
                ' open.
                Dim bug As New BravoVioClass.clsBug
                bug.Save(iUserId, sConnect, My.User.Name, "frmChangePass\btnOK_Click", "", "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace

Namespace Norvivex3WebSiteUpdater
    ''' <summary>
    ''' Sends the product list to the company's web site: the address is the appSetting "WebSiteUpdateUrl" of the
    ''' program's config, and the list goes as the XML of its rows in one POST.
    ''' </summary>
    Public Class clsNorvivex3WebSiteUpdater
        ''' <summary>
        ''' Show returns at once, so the window lives on after Main returns until the user closes
        ''' it.
        ''' </summary>
        Public Sub Main(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sPassword As String)
            Dim frm As New frmWebSiteUpdater(sConnect, iUserId)
            frm.Show()
        End Sub
    End Class

    Public Class frmWebSiteUpdater
        Inherits NorvivexModules.frmReportBase

        Friend WithEvents btnSend As New Button With {.Name = "btnSend", .Text = "ارسال به سایت", .Dock = DockStyle.Right, .Width = 100}
        Friend WithEvents lblResult As New Label With {.Name = "lblResult", .Dock = DockStyle.Fill}

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer)
            ' These product columns, ordered by group and then id, are what the grid shows and
            ' what btnSend posts.
            MyBase.New(sConnect, iUserId, "بروز رسانی سایت", "SELECT iId, iGroupCd, chName, iType, chUnit, iPrice, chDes FROM tblIMS_GroupComponentProduct ORDER BY iGroupCd, iId")
            pnlButtons.Controls.Add(lblResult)
            pnlButtons.Controls.Add(btnSend)
            ' BringToFront makes the Fill label dock last, so it takes only the space left beside
            ' btnSend and the base form's refresh button.
            lblResult.BringToFront()
            ' This call is outside any Try, so a failing query throws out of the constructor to
            ' the caller.
            LoadReport()
        End Sub

        Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
            Try
                ' DataTable.WriteXml needs a table name; each row is written as a Product element.
                ' The rows are those of the last LoadReport, as the grid shows them.
                dt.TableName = "Product"
                Dim sw As New IO.StringWriter
                dt.WriteXml(sw)
                Using wc As New Net.WebClient
                    wc.Encoding = System.Text.Encoding.UTF8
                    wc.Headers(Net.HttpRequestHeader.ContentType) = "text/xml; charset=utf-8"
                    ' UploadString sends a POST by default, and the server's reply text is shown
                    ' in lblResult; a missing setting or a failed request lands in the Catch
                    ' below.
                    lblResult.Text = wc.UploadString(Configuration.ConfigurationManager.AppSettings("WebSiteUpdateUrl"), sw.ToString())
                End Using
            Catch ex As Exception
                lblResult.Text = ex.Message
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnSend_Click", "", "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace

Namespace Norvivex3DBManagement
    ''' <summary>
    ''' The database's tables, and its backup to the file named in the box.
    ''' </summary>
    Public Class frmDBManagement
        Inherits NorvivexModules.frmReportBase

        Friend WithEvents btnBackup As New Button With {.Name = "btnBackup", .Text = "پشتیبان گیری", .Dock = DockStyle.Right, .Width = 100}
        Friend WithEvents txtFile As New TextBox With {.Name = "txtFile", .Dock = DockStyle.Fill}

        Public Sub New(ByVal sConnect As String, ByVal iUserId As Integer, ByVal sUserAccess As String)
            ' The grid lists the database's user tables from sys.tables.
            MyBase.New(sConnect, iUserId, "مدیریت پایگاه اطلاعات", "SELECT name FROM sys.tables ORDER BY name")
            pnlButtons.Controls.Add(txtFile)
            pnlButtons.Controls.Add(btnBackup)
            txtFile.BringToFront()
            ' The default path is the temp folder plus the Initial Catalog of the connection
            ' string, e.g. catalog "Acc" gives "<temp>\Acc.bak". BACKUP ... TO DISK resolves the
            ' path on the SQL Server machine.
            txtFile.Text = IO.Path.Combine(IO.Path.GetTempPath(), New SqlConnectionStringBuilder(sConnect).InitialCatalog & ".bak")
            ' Backup needs full access or the frmDBManagement right; FullAccess is also true when
            ' no rights string is given.
            btnBackup.Enabled = NorvivexModules.frmTableEditor.FullAccess(sUserAccess, "frmDBManagement")
            LoadReport()
        End Sub

        Private Sub btnBackup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackup.Click
            Try
                Using cn As New SqlConnection(sConnect)
                    cn.Open()
                    ' BACKUP cannot take the database name as a parameter, so the name is
                    ' bracket-quoted with any "]" doubled, while the file path goes as a
                    ' parameter.
                    Dim cmd As New SqlCommand("BACKUP DATABASE [" & cn.Database.Replace("]", "]]") & "] TO DISK = @File", cn)
                    cmd.Parameters.AddWithValue("@File", txtFile.Text)
                    cmd.ExecuteNonQuery()
                End Using
                ' Success and failure show only as the box's colour; a failure is also logged
                ' together with the file path.
                txtFile.BackColor = Color.LightGreen
            Catch ex As Exception
                txtFile.BackColor = Color.LightPink
                bug.Save(iUserId, sConnect, My.User.Name, Text & "\btnBackup_Click", txtFile.Text, "", 7, 0, ex.Message, True, 0)
            End Try
        End Sub
    End Class
End Namespace
