Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents menuBar As MenuStrip

    Friend WithEvents menuFile As ToolStripMenuItem
    Friend WithEvents menuFile_HardCopy As ToolStripMenuItem
    Friend WithEvents menu_File_Print_SetMergin As ToolStripMenuItem
    Friend WithEvents menu_File_HardCopy_Print As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents menuFile_Exit As ToolStripMenuItem

    Friend WithEvents menuEdit As ToolStripMenuItem
    Friend WithEvents menuEdit_Cut As ToolStripMenuItem
    Friend WithEvents menuEdit_Paste As ToolStripMenuItem
    Friend WithEvents menuEdit_Delete As ToolStripMenuItem
    Friend WithEvents menuEdit_Rename As ToolStripMenuItem


    Friend WithEvents menuDisplay As ToolStripMenuItem
    Friend WithEvents menuDisplaySort As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Name As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Name_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Name_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Hight As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Hight_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Hight_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Width As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Width_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Width_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Size As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Size_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Size_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Create As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Create_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Create_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Update As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Update_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_Update_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_User As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_User_ASC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_User_DSC As ToolStripMenuItem
    Friend WithEvents menuDisplay_Sort_User_Reset As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents menuDisplay_LeftPaint_Nodisplay As ToolStripMenuItem
    Friend WithEvents menuDisplay_ImageSize As ToolStripMenuItem
    Friend WithEvents menuDisplay_ImageSize_Large As ToolStripMenuItem
    Friend WithEvents menuDisplay_ImageSize_Medium As ToolStripMenuItem
    Friend WithEvents menuDisplay_ImageSize_Small As ToolStripMenuItem
    Friend WithEvents menuDisplay_MenuHide As ToolStripMenuItem
    Friend WithEvents menuDisplay_FunctionHelp As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
End Class
