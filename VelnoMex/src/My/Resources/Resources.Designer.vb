Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  返回此类使用的缓存 ResourceManager 实例。
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VelnoMex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  使用此强类型资源类，为所有资源查找
        '  重写当前线程的 CurrentUICulture 属性。
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property AllFilesFilter() As String
            Get
                Return ResourceManager.GetString("AllFilesFilter", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Async_OK() As String
            Get
                Return ResourceManager.GetString("Async_OK", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property ban() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ban", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property bran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property ChangeSign_UndoStr() As String
            Get
                Return ResourceManager.GetString("ChangeSign_UndoStr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property cl0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cl0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property cl12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cl12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property cl12_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cl12_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property clabc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clabc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property clcn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clcn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property clcn_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("clcn_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property ClearChinese_UndoStr() As String
            Get
                Return ResourceManager.GetString("ClearChinese_UndoStr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property ClearUnnumber_UndoStr() As String
            Get
                Return ResourceManager.GetString("ClearUnnumber_UndoStr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property ClearZero_UndoStr() As String
            Get
                Return ResourceManager.GetString("ClearZero_UndoStr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property CompWs_CantFindJmp() As String
            Get
                Return ResourceManager.GetString("CompWs_CantFindJmp", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property CompWs_CantJmp() As String
            Get
                Return ResourceManager.GetString("CompWs_CantJmp", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property CompWs_WsName() As String
            Get
                Return ResourceManager.GetString("CompWs_WsName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property customUI() As String
            Get
                Return ResourceManager.GetString("customUI", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property customUI_en() As String
            Get
                Return ResourceManager.GetString("customUI_en", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Disparity_CantFindJmp() As String
            Get
                Return ResourceManager.GetString("Disparity_CantFindJmp", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Disparity_CantJmp() As String
            Get
                Return ResourceManager.GetString("Disparity_CantJmp", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Disparity_WsName() As String
            Get
                Return ResourceManager.GetString("Disparity_WsName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_ExistData() As String
            Get
                Return ResourceManager.GetString("fileRename_ExistData", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_ExistSame() As String
            Get
                Return ResourceManager.GetString("fileRename_ExistSame", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_LessConitinue() As String
            Get
                Return ResourceManager.GetString("fileRename_LessConitinue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_NotStep1() As String
            Get
                Return ResourceManager.GetString("fileRename_NotStep1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_OKCount() As String
            Get
                Return ResourceManager.GetString("fileRename_OKCount", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_T1() As String
            Get
                Return ResourceManager.GetString("fileRename_T1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_T2() As String
            Get
                Return ResourceManager.GetString("fileRename_T2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_T3() As String
            Get
                Return ResourceManager.GetString("fileRename_T3", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_T4() As String
            Get
                Return ResourceManager.GetString("fileRename_T4", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename_WsName() As String
            Get
                Return ResourceManager.GetString("fileRename_WsName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename1() As String
            Get
                Return ResourceManager.GetString("fileRename1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property fileRename2() As String
            Get
                Return ResourceManager.GetString("fileRename2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Hello() As String
            Get
                Return ResourceManager.GetString("Hello", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Index() As String
            Get
                Return ResourceManager.GetString("Index", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Index_Propmt() As String
            Get
                Return ResourceManager.GetString("Index_Propmt", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property IsContinue() As String
            Get
                Return ResourceManager.GetString("IsContinue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property kcolorchooser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kcolorchooser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property MSGTT() As String
            Get
                Return ResourceManager.GetString("MSGTT", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property navSheet_LableName() As String
            Get
                Return ResourceManager.GetString("navSheet_LableName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property navSheet_NotFind() As String
            Get
                Return ResourceManager.GetString("navSheet_NotFind", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property navSheet_NotSet() As String
            Get
                Return ResourceManager.GetString("navSheet_NotSet", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property occurErr() As String
            Get
                Return ResourceManager.GetString("occurErr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property PasteUnlock_errAllLock() As String
            Get
                Return ResourceManager.GetString("PasteUnlock_errAllLock", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property PasteUnlock_okNum() As String
            Get
                Return ResourceManager.GetString("PasteUnlock_okNum", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property PasteUnlock_Propmt() As String
            Get
                Return ResourceManager.GetString("PasteUnlock_Propmt", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property PasteUnlock_Title() As String
            Get
                Return ResourceManager.GetString("PasteUnlock_Title", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property PasteUnlock_UndoStr() As String
            Get
                Return ResourceManager.GetString("PasteUnlock_UndoStr", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property RestartExcelValid() As String
            Get
                Return ResourceManager.GetString("RestartExcelValid", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Icon 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property rng() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("rng", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property rngPng() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rngPng", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property Round_Propmt() As String
            Get
                Return ResourceManager.GetString("Round_Propmt", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property RoundAdd() As String
            Get
                Return ResourceManager.GetString("RoundAdd", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property RoundDel() As String
            Get
                Return ResourceManager.GetString("RoundDel", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property RoundReal() As String
            Get
                Return ResourceManager.GetString("RoundReal", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SelectFiles() As String
            Get
                Return ResourceManager.GetString("SelectFiles", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SelectTooLargeRng() As String
            Get
                Return ResourceManager.GetString("SelectTooLargeRng", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SelectValidRng() As String
            Get
                Return ResourceManager.GetString("SelectValidRng", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.Drawing.Bitmap 类型的本地化资源。
        '</summary>
        Friend ReadOnly Property shutdown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shutdown", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SortWs() As String
            Get
                Return ResourceManager.GetString("SortWs", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SortWs_False() As String
            Get
                Return ResourceManager.GetString("SortWs_False", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property SortWs_OK() As String
            Get
                Return ResourceManager.GetString("SortWs_OK", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property TbRng_SelectRange() As String
            Get
                Return ResourceManager.GetString("TbRng_SelectRange", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property TbRng_SelectRangeInExcel() As String
            Get
                Return ResourceManager.GetString("TbRng_SelectRangeInExcel", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_bu() As String
            Get
                Return ResourceManager.GetString("wizard_bu", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_cancel() As String
            Get
                Return ResourceManager.GetString("wizard_cancel", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_di() As String
            Get
                Return ResourceManager.GetString("wizard_di", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_exit() As String
            Get
                Return ResourceManager.GetString("wizard_exit", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_gong() As String
            Get
                Return ResourceManager.GetString("wizard_gong", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_next() As String
            Get
                Return ResourceManager.GetString("wizard_next", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wizard_ok() As String
            Get
                Return ResourceManager.GetString("wizard_ok", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename_ExistData() As String
            Get
                Return ResourceManager.GetString("wsRename_ExistData", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename_NotStep1() As String
            Get
                Return ResourceManager.GetString("wsRename_NotStep1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename_T1() As String
            Get
                Return ResourceManager.GetString("wsRename_T1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename_T2() As String
            Get
                Return ResourceManager.GetString("wsRename_T2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename_WsName() As String
            Get
                Return ResourceManager.GetString("wsRename_WsName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename1() As String
            Get
                Return ResourceManager.GetString("wsRename1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRename2() As String
            Get
                Return ResourceManager.GetString("wsRename2", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRenmae_existSame() As String
            Get
                Return ResourceManager.GetString("wsRenmae_existSame", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRenmae_LessContinue() As String
            Get
                Return ResourceManager.GetString("wsRenmae_LessContinue", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  查找 System.String 类型的本地化字符串。
        '</summary>
        Friend ReadOnly Property wsRenmae_OK() As String
            Get
                Return ResourceManager.GetString("wsRenmae_OK", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
