''' <summary>
''' Progress window of the first-run alignment (mMain.AllineaDati): shown before the tables are
''' checked, Label2 names the step (its Tag holds the translated prefix), closed at the end.
''' </summary>
Public Class fPB

    Private Sub fPB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mOledb.GetAllTXT(Me, Nothing, cnMain)
        Me.Text = myCfg.SoftwareName
        ' AllineaDati writes Label2.Tag & " " & table name while it walks the tables.
        Label2.Tag = Label2.Text
    End Sub
End Class
