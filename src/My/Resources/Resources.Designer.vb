Namespace My.Resources
    
    '''<summary>
    '''  一個強型別資源類別，用於尋找當地語系的字串等等。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Swimmy.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  覆寫目前執行緒的 CurrentUICulture 屬性，對象是所有
        '''  使用這個強型別資源類別的資源查閱。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Banner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Banner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderGroup_Group() As String
            Get
                Return ResourceManager.GetString("Column_OrderGroup_Group", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Birthday() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Birthday", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Name() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Phonetic() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Phonetic", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Record() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Record", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Sex() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Sex", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderIndividual_Special() As String
            Get
                Return ResourceManager.GetString("Column_OrderIndividual_Special", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderTeam_Event() As String
            Get
                Return ResourceManager.GetString("Column_OrderTeam_Event", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderTeam_Record() As String
            Get
                Return ResourceManager.GetString("Column_OrderTeam_Record", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderTeam_Special() As String
            Get
                Return ResourceManager.GetString("Column_OrderTeam_Special", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_OrderTeam_Swimmer() As String
            Get
                Return ResourceManager.GetString("Column_OrderTeam_Swimmer", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_ProgramRace_Donot() As String
            Get
                Return ResourceManager.GetString("Column_ProgramRace_Donot", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_ProgramRace_Record() As String
            Get
                Return ResourceManager.GetString("Column_ProgramRace_Record", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_ProgramTeam_Name() As String
            Get
                Return ResourceManager.GetString("Column_ProgramTeam_Name", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_RankingView_Point() As String
            Get
                Return ResourceManager.GetString("Column_RankingView_Point", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_Record_Disabled() As String
            Get
                Return ResourceManager.GetString("Column_Record_Disabled", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_ScheduleView_Cycle() As String
            Get
                Return ResourceManager.GetString("Column_ScheduleView_Cycle", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_ScheduleView_Time() As String
            Get
                Return ResourceManager.GetString("Column_ScheduleView_Time", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Column_WinNew_Disabled() As String
            Get
                Return ResourceManager.GetString("Column_WinNew_Disabled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ExeIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExeIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconAbout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconAbout", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconCopy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconCopy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconCopyEntryTime() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconCopyEntryTime", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconCut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconCut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconDeleteAllData() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconDeleteAllData", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconEntryFile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconEntryFile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconExeProgram() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconExeProgram", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconExeProgramOrder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconExeProgramOrder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconExeRanking() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconExeRanking", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconExit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconExit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconFullScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconFullScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconHelp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconHelp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconImport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconImport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconLicenseKey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconLicenseKey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconNew() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconNew", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconOpen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconOpen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconPassword() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconPassword", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconPaste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconPaste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconPrint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconPrint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconPrintAward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconPrintAward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconRestore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconRestore", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconScoreboard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconScoreboard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconSetup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconSetup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iconSetupRace() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iconSetupRace", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu06", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu07", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu08() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu08", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu09() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu09", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Menu10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Menu10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Program1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Program1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Program2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Program2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Program3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Program3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Ranking1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ranking1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Ranking2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ranking2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (位元圖形) 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property TitleScreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TitleScreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_About() As String
            Get
                Return ResourceManager.GetString("ToolTip_About", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_AddMember() As String
            Get
                Return ResourceManager.GetString("ToolTip_AddMember", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_AddSet() As String
            Get
                Return ResourceManager.GetString("ToolTip_AddSet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Copy() As String
            Get
                Return ResourceManager.GetString("ToolTip_Copy", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Cut() As String
            Get
                Return ResourceManager.GetString("ToolTip_Cut", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_DeleteMember() As String
            Get
                Return ResourceManager.GetString("ToolTip_DeleteMember", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_DeleteSet() As String
            Get
                Return ResourceManager.GetString("ToolTip_DeleteSet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_EntryFile() As String
            Get
                Return ResourceManager.GetString("ToolTip_EntryFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ExeCopyEntryTime() As String
            Get
                Return ResourceManager.GetString("ToolTip_ExeCopyEntryTime", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ExeDeleteAllData() As String
            Get
                Return ResourceManager.GetString("ToolTip_ExeDeleteAllData", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ExeProgram() As String
            Get
                Return ResourceManager.GetString("ToolTip_ExeProgram", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ExeProgramOrder() As String
            Get
                Return ResourceManager.GetString("ToolTip_ExeProgramOrder", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_ExeRanking() As String
            Get
                Return ResourceManager.GetString("ToolTip_ExeRanking", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Exit() As String
            Get
                Return ResourceManager.GetString("ToolTip_Exit", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Export() As String
            Get
                Return ResourceManager.GetString("ToolTip_Export", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_FullScreen() As String
            Get
                Return ResourceManager.GetString("ToolTip_FullScreen", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Help() As String
            Get
                Return ResourceManager.GetString("ToolTip_Help", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Import() As String
            Get
                Return ResourceManager.GetString("ToolTip_Import", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_InsertSet() As String
            Get
                Return ResourceManager.GetString("ToolTip_InsertSet", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_LicenseKey() As String
            Get
                Return ResourceManager.GetString("ToolTip_LicenseKey", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu0() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu1() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu10() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu2() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu3() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu4() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu5() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu6() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu7() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu8() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu8", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Menu9() As String
            Get
                Return ResourceManager.GetString("ToolTip_Menu9", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_MoveMember() As String
            Get
                Return ResourceManager.GetString("ToolTip_MoveMember", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_New() As String
            Get
                Return ResourceManager.GetString("ToolTip_New", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Open() As String
            Get
                Return ResourceManager.GetString("ToolTip_Open", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Password() As String
            Get
                Return ResourceManager.GetString("ToolTip_Password", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Paste() As String
            Get
                Return ResourceManager.GetString("ToolTip_Paste", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Print() As String
            Get
                Return ResourceManager.GetString("ToolTip_Print", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_PrintAward() As String
            Get
                Return ResourceManager.GetString("ToolTip_PrintAward", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Restore() As String
            Get
                Return ResourceManager.GetString("ToolTip_Restore", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Scoreboard() As String
            Get
                Return ResourceManager.GetString("ToolTip_Scoreboard", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_Setup() As String
            Get
                Return ResourceManager.GetString("ToolTip_Setup", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolTip_SetupRace() As String
            Get
                Return ResourceManager.GetString("ToolTip_SetupRace", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
