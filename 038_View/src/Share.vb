' Shared static helpers: reading upgrade date and notes from text files beside the executable,
' reading and writing appSettings entries in the executable's .config file, copying a database
' file, and reading a text file whole. The upgrade readers fall back to fixed placeholder text
' when a file is missing or unusable. The config helpers reload the file on every call, so a saved
' value is seen by the next read.
Imports Common.Fun
Imports System.IO

Class Share
  '软件版本属性
  Public Shared SoftVersion As String = "V6.0"
  Public Shared IsBackUpDB As String = "0"
  ''' <summary>
  ''' Used only by the two upgrade readers; getTxtContent uses the system default encoding.
  ''' </summary>
  Private Shared Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("gb2312")

  Public Shared Function getUpgradeDate() As String
    Dim UpgradeTxtPath As String = Application.StartupPath & "\upgradeDate.txt"
    Dim fileExist As Boolean = IO.File.Exists(UpgradeTxtPath)
    Dim UpgradeDateStr As String
    If fileExist Then
      UpgradeDateStr = System.IO.File.ReadAllText(UpgradeTxtPath, Encode)
    End If

    ' A missing file leaves the string Nothing, which IsDate rejects, so missing and unparsable
    ' files both give the placeholder.
    If Not IsDate(UpgradeDateStr) Then
      UpgradeDateStr = "未知"
    Else
      Dim tempDate As Date = CDate(UpgradeDateStr)
      ' Drops the time part, and the Date is converted back to text with current culture
      ' formatting.
      UpgradeDateStr = tempDate.Date
    End If
    Return UpgradeDateStr
  End Function

  Public Shared Function getUpgradeInfo() As String
    Dim UpgradeTxtPath As String = Application.StartupPath & "\upgradeInfo.txt"
    Dim UpgradeInfoStr As String
    If IO.File.Exists(UpgradeTxtPath) Then
      UpgradeInfoStr = System.IO.File.ReadAllText(UpgradeTxtPath, Encode)
    End If
    ' In VB, Nothing compares equal to an empty string, so a missing or empty file gives the
    ' fallback.
    Return IIf(UpgradeInfoStr = "", "升级说明:未知", UpgradeInfoStr)
  End Function
  ''' <summary>
  ''' 添加或更新一个AppConfig的值
  ''' </summary>
  ''' <param name="appKey"></param>
  ''' <param name="appValue"></param>
  ''' <remarks></remarks>
  Public Shared Sub SetAppConfig(ByVal appKey As String, ByVal appValue As String)
    Dim xmlDoc As New System.Xml.XmlDocument
    xmlDoc.XmlResolver = Nothing
    xmlDoc.Load(Application.ExecutablePath & ".config")
    Dim appNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode("//appSettings") '选择根节点 
    ' The leading // searches the whole document, not only children of appSettings.
    Dim subNode As System.Xml.XmlElement = appNode.SelectSingleNode("//add[@key='" & appKey & "']")
    If Not subNode Is Nothing Then
      '节点存在,则更新值
      subNode.SetAttribute("value", appValue)
    Else
      '新增节点
      Dim newElement As System.Xml.XmlElement = xmlDoc.CreateElement("add")
      newElement.SetAttribute("key", appKey)
      newElement.SetAttribute("value", appValue)
      appNode.AppendChild(newElement)
    End If

    xmlDoc.Save(Application.ExecutablePath & ".config")
  End Sub
  ''' <summary>
  ''' 得到一个AppConfig的值
  ''' </summary>
  ''' <param name="appKey"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function GetAppConfig(ByVal appKey As String) As String
    Dim xmlDoc As New System.Xml.XmlDocument
    xmlDoc.XmlResolver = Nothing
    xmlDoc.Load(Application.ExecutablePath & ".config")
    Dim appNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode("//appSettings") '选择根节点 
    Dim subNode As System.Xml.XmlElement = appNode.SelectSingleNode("//add[@key='" & appKey & "']")
    If Not subNode Is Nothing Then
      '节点存在,则取值
      Return subNode.Attributes("value").Value
    Else
      ' A missing key yields an empty string, not Nothing.
      Return ""
    End If
  End Function
  Public Shared Function BackupAccess(ByVal srcPath As String, ByVal destPath As String)
    ' A missing source throws, while a failed copy returns False, so callers must handle both
    ' outcomes.
    If Not File.Exists(srcPath) Then
      Throw New Exception("源数据库不存在,无法备份")
    End If
    Try
      FileSystem.FileCopy(srcPath, destPath)
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function
  ''' <summary>
  ''' 取文件内容
  ''' </summary>
  ''' <param name="fileName"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function getTxtContent(ByVal fileName As String) As String
    Dim reader As New StreamReader(fileName, System.Text.Encoding.Default)
    With reader
      getTxtContent = .ReadToEnd
      .Close()
    End With
  End Function
End Class
