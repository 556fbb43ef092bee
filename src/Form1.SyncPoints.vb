' Lets an operator set per-company sync markers by hand. Each button handler for company 0 or 1
' reads the last ID and date typed into RichTextBoxes whose names end in that company number. It
' passes them to mySQLiteDatabase under the CompanyID that AllMachineCompany returns for that
' number. Every action then reports to that company's list box through addinlist and to Log.Info.
' None of the Async Subs awaits anything, so each runs to completion synchronously on the thread
' that called it.
Imports System.Net.Http
Imports System.Web
Imports Microsoft.Data.Sqlite
Imports Newtonsoft.Json

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Prepends a status line to the ListBox named "myListBox" plus the company id, searching
    ''' nested controls as well; when no such control exists, nothing is shown.
    ''' </summary>
    Public Async Sub addinlist(ByVal comid As String, ByVal addtext As String)

        Const listBoxName As String = "myListBox"
        Dim targetListBox As Control
        Try
            targetListBox = Controls.Find(listBoxName & comid, True).FirstOrDefault()

            If targetListBox IsNot Nothing Then

                ' A call from a non-UI thread re-enters this method through Invoke, so the ListBox
                ' is touched only on the UI thread.
                If InvokeRequired Then
                    Invoke(Sub() addinlist(comid, addtext))
                Else
                    Dim listBox As ListBox = DirectCast(targetListBox, ListBox)
                    ' Trimming runs before the insert, so the list holds at most 151 lines: with
                    ' 151 entries, index 150 is dropped, leaving 150, and the new line brings it
                    ' back to 151.
                    If listBox.Items.Count > 150 Then
                        listBox.Items.RemoveAt(150) ' Remove oldest item
                    End If
                    ' The newest line goes to index 0, so the list reads from newest to oldest.
                    listBox.Items.Insert(0, addtext)

                End If
            End If
        Catch ex As Exception

        End Try



    End Sub

    Public Async Sub UpdateLocalVoucherDB(ByVal mycompid As String)

        ' Requires RichTextBoxes named txtLastIDV and txtLastDateV plus the company id; if either
        ' is absent, reading Text throws.
        ' The ID and date are passed on exactly as typed, with no check for empty or malformed
        ' text.
        Dim LastVoucherID = DirectCast(Controls.Find("txtLastIDV" & mycompid, True).FirstOrDefault(), RichTextBox).Text

        Dim dtLastDate = DirectCast(Controls.Find("txtLastDateV" & mycompid, True).FirstOrDefault(), RichTextBox).Text


        ' The stored key is the CompanyID from the AllMachineCompany entry for this id, not the id
        ' string itself.
        mySQLiteDatabase.AddVoucherLocal(mySQLiteDatabase.AllMachineCompany(mycompid).CompanyID, "0", "0", LastVoucherID, "", dtLastDate)
        addinlist(mycompid, DateTime.Now.ToString() & "->Update VoucherDB CompanyID:" & mycompid & "-> Last VoucherID:" & LastVoucherID & " Date:" & dtLastDate)
        Log.Info("Info", DateTime.Now.ToString() & "->Update VoucherDB CompanyID:" & mycompid & "-> Last VoucherID:" & LastVoucherID & " Date:" & dtLastDate)

    End Sub

    ''' <summary>
    ''' Follows the voucher update pattern with controls suffixed S; here the date is the last of
    ''' five arguments and no empty placeholder is sent.
    ''' </summary>
    Public Async Sub UpdateLocalSubsDB(ByVal mycompid As String)

        Dim LastVoucherID = DirectCast(Controls.Find("txtLastIDS" & mycompid, True).FirstOrDefault(), RichTextBox).Text

        Dim dtLastDate = DirectCast(Controls.Find("txtLastDateS" & mycompid, True).FirstOrDefault(), RichTextBox).Text


        mySQLiteDatabase.AddSubLedsLocal(mySQLiteDatabase.AllMachineCompany(mycompid).CompanyID, "0", "0", LastVoucherID, dtLastDate)
        addinlist(mycompid, DateTime.Now.ToString() & "->Update SubsDB CompanyID:" & mycompid & "-> Last VoucherID:" & LastVoucherID & " Date:" & dtLastDate)
        Log.Info("Info", DateTime.Now.ToString() & "->Update SubsDB CompanyID:" & mycompid & "-> Last VoucherID:" & LastVoucherID & " Date:" & dtLastDate)

    End Sub

    ''' <summary>
    ''' Reads controls suffixed C; the typed ID goes in as the second argument and is logged as a
    ''' company reference rather than a voucher ID.
    ''' </summary>
    Public Async Sub UpdateLocalCompDB(ByVal mycompid As String)

        Dim LastVoucherID = DirectCast(Controls.Find("txtLastIDC" & mycompid, True).FirstOrDefault(), RichTextBox).Text

        Dim dtLastDate = DirectCast(Controls.Find("txtLastDateC" & mycompid, True).FirstOrDefault(), RichTextBox).Text


        mySQLiteDatabase.AddCompaniesLocal(mySQLiteDatabase.AllMachineCompany(mycompid).CompanyID, LastVoucherID, "", "", dtLastDate)
        addinlist(mycompid, DateTime.Now.ToString() & "->Update Companies CompanyID:" & mycompid & "-> Last CompanyRef:" & LastVoucherID & " Date:" & dtLastDate)
        Log.Info("Info", DateTime.Now.ToString() & "->Update Companies CompanyID:" & mycompid & "-> Last CompanyRef:" & LastVoucherID & " Date:" & dtLastDate)

    End Sub

    ''' <summary>
    ''' Reads no text boxes and acts only on the CompanyID looked up for the given id.
    ''' </summary>
    Public Async Sub myDeleteAllVoucherNotLocal(ByVal mycompid As String)
        mySQLiteDatabase.DeleteAllVoucherNotLocal(mySQLiteDatabase.AllMachineCompany(mycompid).CompanyID)
        addinlist(mycompid, DateTime.Now.ToString() & "->Delete Last for CompanyID:" & mycompid & "-> Delete AllVoucherID")
        Log.Info("Info", DateTime.Now.ToString() & "->Delete Last for CompanyID:" & mycompid & "-> Delete AllVoucherID")

    End Sub

    ''' <summary>
    ''' Only the ID box is read; both trailing arguments are empty strings, so no date is passed.
    ''' </summary>
    Public Async Sub UpdateVoucherNotLocalDB(ByVal mycompid As String)

        Dim LastVoucherID = DirectCast(Controls.Find("txtLastIDNot" & mycompid, True).FirstOrDefault(), RichTextBox).Text

        mySQLiteDatabase.AddVoucherNotLocal(mySQLiteDatabase.AllMachineCompany(mycompid).CompanyID, "0", "0", LastVoucherID, "", "")
        addinlist(mycompid, DateTime.Now.ToString() & "->Update VoucherNotLocalDB CompanyID:" & mycompid & "-> VoucherID:" & LastVoucherID)
        Log.Info("Info", DateTime.Now.ToString() & "->Update VoucherNotLocalDB CompanyID:" & mycompid & "-> VoucherID:" & LastVoucherID)

    End Sub

    Private Async Sub btnLastIDV0_Click(sender As Object, e As EventArgs) Handles btnLastIDV0.Click
        ' The Integer 0 is converted to the string "0", so the controls used are the ones ending
        ' in 0, such as txtLastIDV0 and myListBox0.
        UpdateLocalVoucherDB(0)
    End Sub
    Private Async Sub btnLastIDS0_Click(sender As Object, e As EventArgs) Handles btnLastIDS0.Click
        UpdateLocalSubsDB(0)
    End Sub
    Private Async Sub btnLastIDNot0_Click(sender As Object, e As EventArgs) Handles btnLastIDNot0.Click
        UpdateVoucherNotLocalDB(0)
    End Sub
    Private Async Sub btnLastIDNotDelete0_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete0.Click
        myDeleteAllVoucherNotLocal(0)
    End Sub

    ''' <summary>
    ''' The company 1 handlers mirror the company 0 set, each calling the same method with 1.
    ''' </summary>
    Private Async Sub btnLastIDV1_Click(sender As Object, e As EventArgs) Handles btnLastIDV1.Click
        UpdateLocalVoucherDB(1)
    End Sub
    Private Async Sub btnLastIDS1_Click(sender As Object, e As EventArgs) Handles btnLastIDS1.Click
        UpdateLocalSubsDB(1)
    End Sub
    Private Async Sub btnLastIDNot1_Click(sender As Object, e As EventArgs) Handles btnLastIDNot1.Click
        UpdateVoucherNotLocalDB(1)
    End Sub
    Private Async Sub btnLastIDNotDelete1_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete1.Click
        myDeleteAllVoucherNotLocal(1)
    End Sub

End Class
