Imports Microsoft.Data.Sqlite
Imports Newtonsoft.Json.Linq


Partial Public Class Form1
    Inherits Form

#Region "Buttons Cart LastID Version V"
    ''' <summary>
    ''' The argument is the card slot and must match the digit in the button name. Slots 3 to 5
    ''' repeat these four handlers, so adding a slot needs all four.
    ''' </summary>
    Private Async Sub btnLastIDV2_Click(sender As Object, e As EventArgs) Handles btnLastIDV2.Click
        ' The Handles clause, not the method name, binds this handler to its button, so renaming
        ' the control in the designer means updating that clause as well.
        UpdateLocalVoucherDB(2)
    End Sub
#End Region



#Region "Buttons Cart LastID Subscription"
    Private Async Sub btnLastIDS2_Click(sender As Object, e As EventArgs) Handles btnLastIDS2.Click
        ' Keep this 2 in step with the digit in btnLastIDS2, the same slot rule the voucher
        ' handler above follows.
        UpdateLocalSubsDB(2)
    End Sub
#End Region



#Region "Buttons Cart LastID not Found"
    Private Async Sub btnLastIDNot2_Click(sender As Object, e As EventArgs) Handles btnLastIDNot2.Click
        ' Only the called method differs from the two handlers above; the slot number passed must
        ' still match the button's digit.
        UpdateVoucherNotLocalDB(2)
    End Sub
#End Region

#Region "Buttons Cart LastID Delete all not Found"
    ''' <summary>
    ''' This starts deleting for slot 2 as soon as the button is clicked.
    ''' </summary>
    Private Async Sub btnLastIDNotDelete2_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete2.Click
        myDeleteAllVoucherNotLocal(2)
    End Sub
#End Region


#Region "Buttons Cart LastID Version V"
    ''' <summary>
    ''' Slot 3 repeats slot 2's handlers, with 3 in place of 2 in each control name, Handles clause
    ''' and argument.
    ''' </summary>
    Private Async Sub btnLastIDV3_Click(sender As Object, e As EventArgs) Handles btnLastIDV3.Click
        UpdateLocalVoucherDB(3)
    End Sub
#End Region



#Region "Buttons Cart LastID Subscription"
    Private Async Sub btnLastIDS3_Click(sender As Object, e As EventArgs) Handles btnLastIDS3.Click
        UpdateLocalSubsDB(3)
    End Sub
#End Region



#Region "Buttons Cart LastID not Found"
    ''' <summary>
    ''' If this argument and the button's digit drift apart, the click runs the call for a different
    ''' slot than the one shown.
    ''' </summary>
    Private Async Sub btnLastIDNot3_Click(sender As Object, e As EventArgs) Handles btnLastIDNot3.Click
        UpdateVoucherNotLocalDB(3)
    End Sub
#End Region

    ''' <summary>
    ''' This handler is outside any region, unlike its neighbours, but it follows the same
    ''' slot-to-argument rule.
    ''' </summary>
    Private Async Sub btnLastIDNotDelete3_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete3.Click
        myDeleteAllVoucherNotLocal(3)
    End Sub

#Region "Buttons Cart LastID Version V"
    ''' <summary>
    ''' Slot 4 follows the same pattern, except that its "not Found" region holds both the lookup
    ''' and the delete handler.
    ''' </summary>
    Private Async Sub btnLastIDV4_Click(sender As Object, e As EventArgs) Handles btnLastIDV4.Click
        UpdateLocalVoucherDB(4)
    End Sub
#End Region



#Region "Buttons Cart LastID Subscription"
    Private Async Sub btnLastIDS4_Click(sender As Object, e As EventArgs) Handles btnLastIDS4.Click
        UpdateLocalSubsDB(4)
    End Sub
#End Region



#Region "Buttons Cart LastID not Found"
    Private Async Sub btnLastIDNot4_Click(sender As Object, e As EventArgs) Handles btnLastIDNot4.Click
        UpdateVoucherNotLocalDB(4)
    End Sub

    Private Async Sub btnLastIDNotDelete4_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete4.Click
        ' As with the other delete buttons, this handler adds no check of its own before calling
        ' myDeleteAllVoucherNotLocal.
        myDeleteAllVoucherNotLocal(4)
    End Sub
#End Region

#Region "Buttons Cart LastID Version V"
    ''' <summary>
    ''' Slot 5 is the last slot with handlers here, so the four slot handlers stop at this digit.
    ''' </summary>
    Private Async Sub btnLastIDV5_Click(sender As Object, e As EventArgs) Handles btnLastIDV5.Click
        UpdateLocalVoucherDB(5)
    End Sub
#End Region



#Region "Buttons Cart LastID Subscription"
    Private Async Sub btnLastIDS5_Click(sender As Object, e As EventArgs) Handles btnLastIDS5.Click
        UpdateLocalSubsDB(5)
    End Sub
#End Region



#Region "Buttons Cart LastID not Found"
    Private Async Sub btnLastIDNot5_Click(sender As Object, e As EventArgs) Handles btnLastIDNot5.Click
        UpdateVoucherNotLocalDB(5)
    End Sub

    Private Async Sub btnLastIDNotDelete5_Click(sender As Object, e As EventArgs) Handles btnLastIDNotDelete5.Click
        ' Any new slot needs the matching button control as well as these four handlers, because
        ' each Handles clause names a specific control.
        myDeleteAllVoucherNotLocal(5)
    End Sub
#End Region

End Class
