' Holds a distribution package's descriptive values as strings: version, creation date, creator,
' comment, configuration folder, template and gallery. They are filled either from an XML file or
' straight from constructor arguments. The file constructor keeps the first value of each tagged
' element read through xmlUtil and throws when the file is absent. The short constructor leaves
' the folder, gallery and template empty. The private setters are called only from the
' constructors, so an instance keeps its values after creation, and GetShowDateString turns the
' stored creation date into a display string.
Imports System.Xml
Imports System.IO

Public Class clsDistributionInfo
    Private _version As String
    Private _createDate As String
    Private _creator As String
    Private _comment As String
    Private _distributionFolder As String
    Private _template As String
    Private _gallery As String

    ''' <summary>
    ''' Logs start and end around the read; a missing file raises an exception before any field is
    ''' set, so no half-filled instance is returned.
    ''' </summary>
    Public Sub New(ByVal p_str_filePath As String)
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim xmlDoc As XmlDocument
        If File.Exists(p_str_filePath) Then

            xmlDoc = xmlUtil.GetXmlDocument(p_str_filePath)
            zSetVersion(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_VERSION)(0))
            zSetCreateDate(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_CREATE_DATE)(0))
            zSetCreator(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_CREATOR)(0))
            zSetComment(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_COMMENT)(0))
            ' The folder value comes from the configuration-data tag, not from a tag of its own.
            zSetDistributionFolder(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_CONFIGDATA)(0))
            zSetTemplate(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_TEMPLATE)(0))
            zSetGallery(xmlUtil.GetElementValues(xmlDoc, CG_DISTRIBUTION_TAG_GALLERY)(0))
        Else
            Throw New Exception("システムエラー:distributionInfo.xmlが見つかりません。")
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
    End Sub

    ''' <summary>
    ''' The unset fields get String.Empty rather than Nothing, so GetDisplayDistributionFolder can
    ''' call Equals on them and returns the per-user label.
    ''' </summary>
    Public Sub New(ByVal p_str_version As String, ByVal p_str_create As String, _
                   ByVal p_str_creator As String, ByVal p_str_comment As String)
        zSetVersion(p_str_version)
        zSetCreateDate(p_str_create)
        zSetCreator(p_str_creator)
        zSetComment(p_str_comment)
        zSetDistributionFolder(String.Empty)
        zSetGallery(String.Empty)
        zSetTemplate(String.Empty)
    End Sub

    ''' <summary>
    ''' Note the argument order: gallery comes before template here, while the file constructor
    ''' reads template first.
    ''' </summary>
    Public Sub New(ByVal p_Str_version As String, ByVal p_str_create As String, _
                   ByVal p_str_creator As String, ByVal p_str_comment As String, ByVal p_str_distributionFolder As String, _
                                      ByVal p_str_gallery As String, ByVal p_str_template As String)
        zSetVersion(p_Str_version)
        zSetCreateDate(p_str_create)
        zSetCreator(p_str_creator)
        zSetComment(p_str_comment)
        zSetDistributionFolder(p_str_distributionFolder)
        zSetGallery(p_str_gallery)
        zSetTemplate(p_str_template)
    End Sub

    Friend Function GetVersion() As String
        Return _version
    End Function

    Friend Function GetCreateDate() As String
        Return _createDate
    End Function

    Friend Function GetCreator() As String
        Return _creator
    End Function

    Friend Function GetComment() As String
        Return _comment
    End Function

    Friend Function GetDistributionFolder() As String
        Return _distributionFolder
    End Function

    ''' <summary>
    ''' Returns the shared label only for an exact, case-sensitive "Install Folder"; any other text,
    ''' including an empty string, gives the per-user label. The field must not be Nothing.
    ''' </summary>
    Friend Function GetDisplayDistributionFolder() As String
        If (_distributionFolder.Equals("Install Folder")) Then
            Return "共有"
        Else
            Return "ユーザー毎"
        End If
    End Function

    Friend Function GetGallery() As String
        Return _gallery
    End Function

    Friend Function GetTemplate() As String
        Return _template
    End Function
    Private Sub zSetCreateDate(ByVal p_str_create As String)
        _createDate = p_str_create
    End Sub

    Private Sub zSetCreator(ByVal p_str_creator As String)
        _creator = p_str_creator
    End Sub

    Private Sub zSetComment(ByVal p_str_comment As String)
        _comment = p_str_comment
    End Sub

    Private Sub zSetDistributionFolder(ByVal p_str_distributionFolder As String)
        _distributionFolder = p_str_distributionFolder
    End Sub

    Private Sub zSetGallery(ByVal p_str_gallery As String)
        _gallery = p_str_gallery
    End Sub

    Private Sub zSetTemplate(ByVal p_str_template As String)
        _template = p_str_template
    End Sub
    Private Sub zSetVersion(ByVal p_str_version As String)
        _version = p_str_version
    End Sub

    ''' <summary>
    ''' Returns Nothing when the digit count is not 14, 12 or 11. A field value outside its valid
    ''' range makes the DateTime constructor throw.
    ''' </summary>
    Public Function GetShowDateString() As String
        clsLogger.getInstance.WriteLog(clsLogger.logMode._start)
        Dim dt As DateTime
        Dim tmpDate As String

        tmpDate = GetCreateDate()

        tmpDate = modCommon.ExtractNumber(tmpDate)

        Dim result As String = Nothing
        ' The fourteen-digit layout is a four-digit year followed by two digits each for month,
        ' day, hour, minute and second. The substrings are converted to integers implicitly.
        If (tmpDate.Length = 14) Then
            'Apps for Access 2005
            dt = New DateTime(tmpDate.Substring(0, 4), tmpDate.Substring(4, 2), tmpDate.Substring(6, 2), tmpDate.Substring(8, 2), tmpDate.Substring(10, 2), tmpDate.Substring(12, 2))
            ' The "/" in the format is the culture's date separator, which stays "/" because main
            ' sets the invariant culture.
            result = dt.ToString("yyyy/MM/dd HH:mm:ss")
        ElseIf (tmpDate.Length = 12 Or tmpDate.Length = 11) Then
            'Access 2003
            ' A one-digit year gives eleven digits; the leading zero restores the twelve-digit layout.
            tmpDate = tmpDate.PadLeft(12, "0"c)
            ' The first two digits are a year offset: a field value n becomes year n + 1988, so 10
            ' gives 1998. The remaining five pairs are month, day, hour, minute and second.
            dt = New DateTime(CInt(tmpDate.Substring(0, 2)) + 1988, tmpDate.Substring(2, 2), tmpDate.Substring(4, 2), tmpDate.Substring(6, 2), tmpDate.Substring(8, 2), tmpDate.Substring(10, 2))
            result = dt.ToString("yyyy/MM/dd HH:mm:ss")
        End If
        clsLogger.getInstance.WriteLog(clsLogger.logMode._end)
        Return result

    End Function


End Class
