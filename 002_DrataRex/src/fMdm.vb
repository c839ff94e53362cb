' Edits one row of the mdm table, picked by myID, through the form's text boxes, whose Tag holds
' the column each box maps to. On load the boxes are cleared and, for a nonzero myID, filled from
' that row. Save writes them back through an adapter and then refreshes the grid of every open
' fanag form whose mytype is 37. A Del value of -1 locks the name and MDM boxes.
Imports System.Data.OleDb
Public Class fMdm
    Private Loading As Boolean = True
    Public myID As Long

    Private Sub ClearFields()
        ' Me.Controls holds only the form's direct children, so boxes inside containers are not
        ' cleared.
        For Each ctl In Me.Controls

            If ctl.GetType.Name.ToLower = "textbox" Then
                ctl.text = ""

            End If
        Next
    End Sub

    Private Sub FillFields()
        Dim cm As New OleDbCommand("SELECT * FROM mdm WHERE id=" & myID, cnMain)
        Dim dr As OleDbDataReader = cm.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            For Each ctl In Me.Controls
                If ctl.GetType.Name.ToLower = "textbox" Then
                    ' A box with no Tag or an empty Tag is skipped, and a Null column leaves its
                    ' box empty.
                    If Not ctl.tag Is Nothing Then
                        Select Case LCase(ctl.tag)
                            Case ""
                            Case Else
                                If Not IsDBNull(dr.Item(ctl.tag)) Then
                                    ctl.text = dr.Item(ctl.tag)
                                End If

                        End Select
                    End If
                End If
            Next
        End If
        dr.Close()
        cm.Dispose()
    End Sub

    Private Sub SaveFields()
        Dim da As New OleDbDataAdapter("SELECT * FROM mdm WHERE id=" & myID, cnMain)
        Dim cb As New OleDbCommandBuilder(da)
        Dim dt As New DataTable
        da.Fill(dt)
        For Each ctl In Me.Controls
            If ctl.GetType.Name.ToLower = "textbox" Then
                If ctl.tag Is Nothing Then
                Else
                    Select Case LCase(ctl.tag)
                        ' The id box is never written back, so the key the generated UPDATE
                        ' matches on stays unchanged.
                        Case "", "id"
                        Case Else
                            ' String columns take the text as typed, while any other type goes
                            ' through Val, so "12abc" stores 12 and an empty box stores 0.
                            If dt.Columns.Item(ctl.tag).DataType = System.Type.GetType("System.String") Then
                                dt.Rows(0).Item(ctl.tag) = ctl.text

                            Else
                                dt.Rows(0).Item(ctl.tag) = Val(ctl.text)

                            End If
                    End Select

                End If
            End If
        Next
        ' The command builder derives the UPDATE from the SELECT that filled the table.
        da.Update(dt)
        dt.Dispose()
        cb.Dispose()
        da.Dispose()
        For Each frm In Application.OpenForms
            Select Case LCase(frm.name)
                Case "fanag"
                    If Val(frm.mytype) = 37 Then
                        frm.GRD_RefreshData()

                    End If
            End Select
        Next

    End Sub

    Private Sub fMdm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)
        ClearFields()
        ' With a myID of zero every box stays empty.
        If myID <> 0 Then
            FillFields()

        End If
        Loading = False
    End Sub

    Private Sub btnComStart_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnComBack_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveFields()
    End Sub

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        Me.Text = txtName.Text

    End Sub


    Private Sub txtDel_TextChanged(sender As Object, e As EventArgs) Handles txtDel.TextChanged
        ' Val("-1") is -1, which makes both boxes read-only, and any other text such as "0"
        ' unlocks them.
        txtName.ReadOnly = (Val(sender.text) = -1)
        txtMDM.ReadOnly = txtName.ReadOnly
    End Sub
End Class
