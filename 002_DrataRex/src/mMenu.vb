Imports System.IO

' ********************************************************************************************************
' Name          : DrataRex.mMenu
' Description   : Working database of the menu-type trees of the programming window (fPrg)
' ********************************************************************************************************
Module mMenu

    ''' <summary>
    ''' Returns the path of the menu database of installation id, archive\menu\&lt;id&gt;_obmenu.mdb,
    ''' first copying the empty template DirSys\obmenu.mdb (cDB_Menu) there when it is missing.
    ''' fPrg fills its menu table from the program each time a menu node is chosen. Returns "" when
    ''' there is neither the file nor the template.
    ''' </summary>
    Public Function Menu_CreateDB(id As Long, cfg As mEnvironment.tCfg) As String
        Dim sDir As String = Path.Combine(cfg.DirData, "menu")
        Dim sPath As String = Path.Combine(sDir, id.ToString & "_" & cDB_Menu)
        If File.Exists(sPath) Then Return sPath

        Dim sTemplate As String = Path.Combine(cfg.DirSys, cDB_Menu)
        If Not File.Exists(sTemplate) Then Return ""
        Directory.CreateDirectory(sDir)
        File.Copy(sTemplate, sPath)
        Return sPath
    End Function

End Module
