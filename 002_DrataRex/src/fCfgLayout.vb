Imports System.IO

''' <summary>
''' PDF layout settings (mCfg.tCfgLayout): header image, logo image, signature text and link.
''' The images are file names in the images folder (DirImg), where PDF_SetLayout and
''' PDF_DrawSignature look for them; the page measures (p) are set by PDF_SetLayout at print time.
''' </summary>
Public Class fCfgLayout

    ''' <summary>
    ''' Lets the user pick an image. A file outside DirImg is copied there under a free name.
    ''' Returns the file name in DirImg, or "" when cancelled.
    ''' </summary>
    Private Function OFD_GetImageFile(s As String) As String
        Dim f As String = ""

        OFD.Multiselect = False
        OFD.InitialDirectory = myCfg.DirImg
        OFD.FileName = s
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Path.GetDirectoryName(OFD.FileName) = myCfg.DirImg Then
                f = OFD.FileName
            Else
                If Not Directory.Exists(myCfg.DirImg) Then Directory.CreateDirectory(myCfg.DirImg)
                f = GetFirstFileName(myCfg.DirImg, Path.GetFileName(OFD.FileName))
                System.IO.File.Copy(OFD.FileName, f)
            End If
        End If

        Return Path.GetFileName(f)
    End Function

    Private Sub ShowImage(pic As PictureBox, s As String)
        Dim f As String = Path.Combine(myCfg.DirImg, s)
        If pic.Image IsNot Nothing Then pic.Image.Dispose()
        pic.Image = Nothing
        If s = "" OrElse Not File.Exists(f) Then Exit Sub
        ' Read through a copy, so the file is not held open while the dialog shows it.
        Try
            Using img As Image = Image.FromFile(f)
                pic.Image = New Bitmap(img)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub fCfgLayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetAllTXT(Me, Nothing, cnMain)
        SetFormLayout(Me, fMain, myCfgDrawing, 0)

        Get_CfgLayout(myCfg.DirSys, myCfglayout, myCpy)

        txtHdr.Text = myCfglayout.imgHdr
        txtLogo.Text = myCfglayout.imgLogo
        txtSign.Text = myCfglayout.signature
        txtLink.Text = myCfglayout.link
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' "|" separates the fields of the settings file, so it cannot stay inside a field.
        myCfglayout.imgHdr = txtHdr.Text.Replace("|", "").Trim
        myCfglayout.imgLogo = txtLogo.Text.Replace("|", "").Trim
        ' Lines are kept as CRLF, which PDF_DrawSignature splits on.
        myCfglayout.signature = txtSign.Text.Replace("|", "").Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        myCfglayout.link = txtLink.Text.Replace("|", "").Trim

        ' No company prefix: Get_CfgLayout reads the file "_cfglayout".
        Set_CfgLayout(myCfg.DirSys, myCfglayout)
        Close()
    End Sub

    Private Sub btnHdr_Click(sender As Object, e As EventArgs) Handles btnHdr.Click
        Dim s As String = OFD_GetImageFile(txtHdr.Text)
        If s <> "" Then txtHdr.Text = s
    End Sub

    Private Sub btnLogo_Click(sender As Object, e As EventArgs) Handles btnLogo.Click
        Dim s As String = OFD_GetImageFile(txtLogo.Text)
        If s <> "" Then txtLogo.Text = s
    End Sub

    Private Sub txtHdr_TextChanged(sender As Object, e As EventArgs) Handles txtHdr.TextChanged
        ShowImage(picHdr, txtHdr.Text.Trim)
    End Sub

    Private Sub txtLogo_TextChanged(sender As Object, e As EventArgs) Handles txtLogo.TextChanged
        ShowImage(picLogo, txtLogo.Text.Trim)
    End Sub
End Class
