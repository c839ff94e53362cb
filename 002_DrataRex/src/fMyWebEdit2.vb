Public Class fMyWebEdit2
    Public myEditType As Integer

    Public mytxt As String = "" ' stringa ritornata 


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Tag = "CANCEL"
        ' Esc also runs this handler through CancelButton, so the caller sees Tag "CANCEL" and an
        ' empty mytxt.
        mytxt = ""
        Me.Close()
    End Sub

    Private Sub fMyWebEdit2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb.Tag = "NOTXT"
        cmbAddress.Tag = "NOTXT"
        If myEditType = 2 Then ' caso in cui mostro in una combobox i plc configurati 
            Text = "1910" ' Scarica tutto
            lbl.Text = "1296" ' iP indirizzo
        End If

        mOLEDB.GetAllTXT(Me, TT, mEnvironment.cnMain)
        mCfg.SetFormLayout(Me, fMain, mCfg.myCfgDrawing, 0)


        txt.Visible = False ' caso in cui mostro solo una textbox 
        cmb.Visible = False ' caso in cui mostro solo una combobox 
        cmbAddress.Visible = False ' caso in cui mostro solo una combobox address

        Select Case myEditType
            Case 1
                cmb.Location = txt.Location
                cmb.Size = txt.Size
                cmb.Visible = True

            Case 2 ' caso in cui mostro in una combobox i plc configurati 
                cmbAddress.Location = txt.Location
                cmbAddress.Size = txt.Size
                ' cmbAddress must already hold at least one item here, or setting index 0 throws.
                cmbAddress.SelectedIndex = 0
                cmbAddress.Visible = True
            Case Else
                txt.Visible = True
        End Select


        ' mytxt is also the starting value, but only the text box shows it.
        txt.Text = mytxt
        Me.Tag = ""
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Select Case myEditType
            Case 1

                ' Returns the selected position as text, not the category name: "ALARM" gives "1",
                ' and no selection gives "-1".
                mytxt = cmb.SelectedIndex
            Case 2
                mytxt = cmbAddress.Text
            Case Else
                mytxt = txt.Text

        End Select

        Me.Close()
    End Sub

    Private Sub txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt.KeyPress
        If e.KeyChar = vbCr Then ' ENTER 
            mytxt = txt.Text
            Me.Close()

        End If
    End Sub


End Class
