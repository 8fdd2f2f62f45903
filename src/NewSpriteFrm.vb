' Dialog that collects a new sprite's type and size; the OK and Cancel buttons set the result the
' caller reads.
Option Compare Text

Public Class NewSpriteFrm

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Setting DialogResult closes a form shown with ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Checking radSprite unchecks one of these two grouped buttons, which raises this event and
    ''' reaches the Else branch.
    ''' </summary>
    Private Sub radType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radLoadingScreen.CheckedChanged, radPlusSprite.CheckedChanged

        If radLoadingScreen.Checked OrElse radPlusSprite.Checked Then
            ' Width and height are locked for these types.
            txtHeight.ReadOnly = True
            txtWidth.ReadOnly = True
            chkIncludeInLevels.Enabled = False
        Else
            If radSprite.Checked Then
                txtHeight.ReadOnly = False
                txtWidth.ReadOnly = False
                chkIncludeInLevels.Enabled = True
            End If
        End If

    End Sub
End Class
