''' <summary>
''' Holds the folder names, XML tag names, registry key and locations that the rest of the
''' application shares. Per-user folders hang off CG_APP_PATH, which starts under the roaming
''' application data folder and can be reassigned at run time. The configuration, history and work
''' paths are rebuilt on every read, so a new CG_APP_PATH takes effect for them at once.
''' Install-relative paths are combined from the executable's startup folder.
''' </summary>
Module modConst

#Region "GARTEDOR_ECF"

    Public Const CG_CONFIG_DIR_NAME As String = "ConfigData"
    Public Const CG_TEMPLATE_DIR_NAME As String = "Template"
    Public Const CG_GALLERY_DIR_NAME As String = "Gallery"
    Public Const CG_COMPRESS_FILE_EXTENSION As String = ".igb"
    Public Const CG_DISTRIBUTION_INFO_FILE As String = "distributionInfo.xml"
    Public Const CG_DEFINITION_FILE As String = "definition.mdb"
    Public Const CG_DISTRIBUTION_TAG_ROOT As String = "ProDM_CONFIG"
    Public Const CG_DISTRIBUTION_TAG_VERSION As String = "version"
    Public Const CG_DISTRIBUTION_TAG_CREATE_DATE As String = "createdate"
    Public Const CG_DISTRIBUTION_TAG_CREATOR As String = "creator"
    Public Const CG_DISTRIBUTION_TAG_COMMENT As String = "comment"
    Public Const CG_DISTRIBUTION_TAG_CONFIGDATA As String = "configdata"
    Public Const CG_DISTRIBUTION_TAG_TEMPLATE As String = "template"
    Public Const CG_DISTRIBUTION_TAG_GALLERY As String = "gallery"
    Friend Const CG_GARTEDOR_ECF_SUBJECT As String = "Subjects"
    Friend Const CG_GARTEDOR_ECF_SUBJECT_COUNT As String = "Count"
    Friend Const CG_GARTEDOR_ECF_SUBJECT_PATH As String = "Path"
    Public Const CG_REG_INSTALL_SETTING As String = "SOFTWARE\garteDor\ProDMAdmin"
    Public Const CG_REG_INSTALL_DATE As String = "InstallDate"

    ''' <summary>
    ''' These are public fields rather than Const, so other code can reassign them at run time.
    ''' </summary>
    Public CG_APP_VERSION As String = "2.1.7"
    Public CG_EXE_PATH As String = Application.StartupPath
    ''' <summary>
    ''' Module fields initialize in declaration order, so this must stay above _CG_APP_PATH, whose
    ''' initializer reads it.
    ''' </summary>
    Public CG_APPDATA_PATH As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    '変数名が定数ではないため、定数に事前に代入する鳥となく初回アクセス時に代入させるようにする
    Private _CG_APP_PATH As String = CG_APPDATA_PATH & "\garteDor\ProDM"
    Public Property CG_APP_PATH() As String
        Get
            Return _CG_APP_PATH
        End Get
        Set(ByVal value As String)
            _CG_APP_PATH = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the backing field directly, while the history and work paths go through the property;
    ''' both give the same value.
    ''' </summary>
    Public ReadOnly Property CG_APP_CONF_PATH() As String
        Get
            Return _CG_APP_PATH & "\" & CG_CONFIG_DIR_NAME
        End Get
    End Property
    Public ReadOnly Property CG_APP_HISTORY_PATH() As String
        Get
            Return CG_APP_PATH & "\History"
        End Get
    End Property
    ''' <summary>
    ''' CleanDirectory compares against this exact string to keep the work folder itself while
    ''' emptying it.
    ''' </summary>
    Public ReadOnly Property CG_APP_WORK_PATH() As String
        Get
            Return CG_APP_PATH & "\work"
        End Get
    End Property
    Public ReadOnly Property CG_APP_SYSTEM_GALLERY() As String
        Get
            Return System.IO.Path.Combine(CG_EXE_PATH, "SystemGallery")
        End Get
    End Property
    Public ReadOnly Property CG_APP_SYSTEM_DEFAULT_IGB_FILE() As String
        Get
            Return System.IO.Path.Combine(CG_EXE_PATH, "default.igb")
        End Get
    End Property
    Public ReadOnly Property CG_APP_IMAGE_PATH() As String
        Get
            Return System.IO.Path.Combine(CG_EXE_PATH, "image")
        End Get

    End Property
    ''' <summary>
    ''' Built on CG_APP_CONF_PATH, so it also follows a changed CG_APP_PATH.
    ''' </summary>
    Public ReadOnly Property CG_DICTIONARY_FILE() As String
        Get
            Return System.IO.Path.Combine(CG_APP_CONF_PATH, "Dictionary.xls")
        End Get
    End Property
    Public ReadOnly Property CG_PRODUCT_VERSION() As String
        Get
            Return "1.3.0"
        End Get
    End Property
    Public ReadOnly Property CG_BUILD_NO() As String
        Get
            Return "(Build : 2013/03/01)"
        End Get
    End Property

    ''''ダイアログタイトル''''''''''
    Public CG_DIALOG_TITLE_ERROR As String = "ERROR"

    Public CG_DIALOG_TITLE_WARNING As String = "WARNING"
    Public CG_DIALOG_TITLE_CONFIRM As String = "CONFIRM"
    Public CG_DIALOG_TITLE_INFORMATION As String = "INFORMATION"

    Public CG_DEFINITION_NONE_TAG As String = "None"

#End Region

#Region "Validation"
    ''' <summary>
    ''' Read by ContainInvalidPathChar; Chr(34) supplies the double quote. Backslash and colon are
    ''' absent, so a full path such as C:\dir\file passes, while any forward slash fails.
    ''' </summary>
    Public CG_INVALID_PATH_CHARS As Char() = {"/"c, "?"c, Chr(34), "<"c, ">"c, "|"c}
#End Region

End Module
