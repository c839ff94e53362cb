' ********************************************************************************************************
' Name          : DrataRex.mClasses
' Description   : Define base Classes to contain specialized Classes
' ********************************************************************************************************
Module mClasses
    Public Class cTRW : Inherits TreeView
        ' https://stackoverflow.com/questions/9161960/how-to-disable-treeview-checkbox-click-but-enable-mouse-click-selection

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' Only message &H203 is inspected; every other message goes straight to the base
            ' TreeView.
            If m.Msg = &H203 Then
                Dim pt As Point = PointToClient(Cursor.Position)
                Dim node As TreeViewHitTestInfo = HitTest(pt)
                ' When the hit lands on a node's state image (its checkbox), the message is
                ' swallowed, so the check state does not change.
                If node.Location = TreeViewHitTestLocations.StateImage Then
                    m.Result = IntPtr.Zero
                Else
                    MyBase.WndProc(m)
                End If
            Else
                MyBase.WndProc(m)
            End If
        End Sub
    End Class

    Public Class cGRD : Inherits DataGridView
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            ' Masking with KeyCode drops modifiers, so Shift+Enter and Ctrl+Enter are also caught,
            ' while the full keyData is still passed on.
            Select Case keyData And Keys.KeyCode
                Case Keys.Enter
                    ' Enter goes to ProcessZeroKey instead of the base Enter handling; this
                    ' override covers dialog-key processing, and the one below covers key
                    ' processing while the grid handles keys itself.
                    Return ProcessZeroKey(keyData)
                Case Else
            End Select
            Return MyBase.ProcessDialogKey(keyData)
        End Function

        Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
            If e.KeyCode = Keys.Enter Then
                Return ProcessZeroKey(e.KeyData)
            End If
            Return MyBase.ProcessDataGridViewKey(e)
        End Function
    End Class
End Module
