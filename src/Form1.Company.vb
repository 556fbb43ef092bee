' Handles company actions on the main form: it saves a company's last sums from its RichTextBox,
' opens a company window filled with this form's machine settings, and passes the enable checkbox
' state to the SignalR helper. AddNewCompany clears chkEnable first, so the handler reports the
' daemon as stopped before the company window replaces this form.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Async Sub AddLastSum(mycompid As String)


        Dim lastsum As String

        ' Searches nested controls; this line throws unless a RichTextBox named txtYearID plus
        ' the id exists.
        lastsum = DirectCast(Me.Controls.Find("txtYearID" & mycompid, True).FirstOrDefault(), RichTextBox).Text
        ' The id string is both the control-name suffix and, through CInt, the key into
        ' AllMachineCompany, so non-numeric text throws here.
        mySQLiteDatabase.AddSubSumsLocal(mySQLiteDatabase.AllMachineCompany(CInt(mycompid)).CompanyID, lastsum, "")
        addinlist(mycompid, DateTime.Now.ToString & "->" & "Update Last for CompanyID:" & mycompid & "-> Last Sums:" & lastsum)
        Log.Info("Info", DateTime.Now.ToString & "->" & "Update Last for CompanyID:" & mycompid & "-> Last Sums:" & lastsum)


    End Sub
    Public Async Sub AddNewCompany(cid As Integer)
        ' The handler only runs if the box was checked, since an unchanged value raises no
        ' CheckedChanged.
        Me.chkEnable.Checked = False
        Try

            Dim frmComp As New frmCompany
            Dim compid As Integer
            compid = mySQLiteDatabase.AllMachineCompany(cid).CompanyID
            frmComp.Text = mySQLiteDatabase.AllMachineCompany(cid).CompanyName
            frmComp.txtFromCompanyID.Text = compid
            frmComp.txtCompanyNo.Text = cid
            frmComp.mySQLiteDatabase = Me.mySQLiteDatabase
            frmComp.txtMachineID.Text = Me.txtMachineID.Text
            frmComp.txtSerialNo.Text = Me.txtSerialNo.Text
            frmComp.chkDemo.Checked = Me.chkDemo.Checked
            frmComp.chkIgnoreAuth.Checked = Me.chkIgnoreAuth.Checked
            frmComp.Show()
            ' If anything above throws, this form stays visible, but chkEnable stays cleared.
            Me.Hide()

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    Private Async Sub chkEnable_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnable.CheckedChanged
        Try
            If chkEnable.Checked Then
                ' When _clsSignalR is Nothing the toggle does nothing, and any exception is
                ' swallowed.
                If _clsSignalR IsNot Nothing Then
                    _clsSignalR.DeamonisRunning(True)
                End If
            Else
                If _clsSignalR IsNot Nothing Then
                    _clsSignalR.DeamonisRunning(False)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
