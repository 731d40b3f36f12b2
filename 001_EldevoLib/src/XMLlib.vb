' Reads settings from an XML file whose root is Configurations, with one child element per named
' configuration, and uses them to build an export folder tree. One path keeps shared state: set
' layerXMLfile and oConfig, call LoadXMLfile2, then LoadXMLproperties to fill TopFolder, SubFolder
' and ThicknessSuffix, then set FileName and the dxf properties before CreateFolderStructure. The
' Settings* functions, TrueFalseSettings and readPropList instead reload the file on every call
' and take the path and configuration name as arguments. MaakItem, nodeExist and findIllegalChars
' are helpers that take their input directly.
Imports System.IO
Imports System.Text
Imports System.Xml

Public Module XMLlib

    ''' <summary>
    ''' Shared between LoadXMLfile2 and LoadXMLproperties; it is Nothing until LoadXMLfile2 runs,
    ''' and again if layerXMLfile does not exist.
    ''' </summary>
    Private xmlDoc2 As XmlDocument = Nothing
    Public Property layerXMLfile As String
    Public Property oConfig As String
    Public Property FileName As String

    Dim _TopFolder As String
    Public Property TopFolder As String
        Get
            Return _TopFolder
        End Get
        Set(ByVal value As String)
            _TopFolder = value
        End Set
    End Property

    Dim _SubFolder As String
    Public Property SubFolder As String
        Get
            Return _SubFolder
        End Get
        Set(ByVal value As String)
            _SubFolder = value
        End Set
    End Property

    Dim _ThicknessSuffix As Boolean
    Public Property ThicknessSuffix As Boolean
        Get
            Return _ThicknessSuffix
        End Get
        Set(ByVal value As Boolean)
            _ThicknessSuffix = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing rather than throwing when the file is missing, so each caller checks for
    ''' Nothing before querying.
    ''' </summary>
    Private Function LoadXMLfile(ByVal oLayerXMLfile As String) As XmlDocument

        Dim xmlDoc As XmlDocument = New XmlDocument()

        If Not File.Exists(oLayerXMLfile) Then
            Return Nothing
        Else
            xmlDoc.Load(oLayerXMLfile)
            Return xmlDoc
        End If

    End Function

    Public Sub LoadXMLfile2()


        xmlDoc2 = New XmlDocument()

        If Not File.Exists(layerXMLfile) Then
            xmlDoc2 = Nothing
        Else
            xmlDoc2.Load(layerXMLfile)
        End If

    End Sub

    ''' <summary>
    ''' A missing CreateFolderStructure element makes node Nothing, so GetAttribute throws inside
    ''' the Try, settingsBoolean stays False and the folder properties keep their previous values.
    ''' </summary>
    Public Function LoadXMLproperties() As Boolean

        If xmlDoc2 Is Nothing Then Return False

        Dim settingsBoolean As Boolean = False

        Dim node = DirectCast(xmlDoc2.SelectSingleNode(String.Concat("/Configurations/", oConfig, "/CreateFolderStructure")), XmlElement)

        Try
            Boolean.TryParse(node.GetAttribute("Set"), settingsBoolean)
        Catch ex As Exception
        End Try

        If settingsBoolean Then
            TopFolder = node.GetAttribute("TopFolder")
            SubFolder = node.GetAttribute("SubFolder")

            'Add for backward compatibility
            If node.HasAttribute("ThicknessSuffix") Then
                ' When the attribute is absent, ThicknessSuffix keeps whatever value it already
                ' held.
                Boolean.TryParse(node.GetAttribute("ThicknessSuffix"), ThicknessSuffix)
            End If

        End If

        Return settingsBoolean

    End Function

    ''' <summary>
    ''' These values describe the part being exported and must be set before CreateFolderStructure,
    ''' which reads them and changes dxfThickness.
    ''' </summary>
    Public Property dxfPartName As String
    Public Property dxfJobNumber As String
    Public Property dxfItem As String
    Public Property dxfmaterial As String
    Public Property dxfThickness As String
    Public Property dxfQty As String
    Public Property dxfDimensions As String


    ''' <summary>
    ''' On entry FileName is the base path that the folders are appended to; on exit it is the new
    ''' folder plus a trailing backslash, so a second call without resetting FileName nests new
    ''' folders inside the previous ones.
    ''' </summary>
    Public Sub CreateFolderStructure()


        Dim topFolderName As String = Nothing
        Dim subFolderName As String = Nothing

        If ThicknessSuffix <> True Then
            ' Drops everything from the last space onward, so "2 mm" becomes "2"; the value must
            ' contain a space for this branch.
            dxfThickness = dxfThickness.Substring(0, dxfThickness.LastIndexOf(" "))

        Else
            Dim oHelper As New Helper
            dxfThickness = oHelper.RemoveWhitespace(dxfThickness)
        End If

        Select Case TopFolder
            Case "PartName"
                topFolderName = dxfPartName
            Case "JobNumber"
                topFolderName = dxfJobNumber
            Case "Material"
                topFolderName = dxfmaterial
            Case "Thickness"
                topFolderName = dxfThickness
            Case Else
                ' Any other TopFolder value is used literally as the folder name.
                topFolderName = TopFolder
        End Select

        If String.IsNullOrEmpty(topFolderName) Or topFolderName = "-" Then
            ' Empty or "-" values give a readable name; for example TopFolder "Material" with
            ' dxfmaterial "-" gives "Undefined Material".
            topFolderName = "Undefined " & TopFolder
        Else
            topFolderName = findIllegalChars(topFolderName)
        End If


        ' Plain concatenation, so FileName must already end with a separator.
        topFolderName = FileName & topFolderName
        'Create the TopFolder if it does not exist
        If Not Directory.Exists(topFolderName) Then
            Directory.CreateDirectory(topFolderName)
        End If

        'Create the folder on the level of the topFolder.
        Select Case SubFolder
            Case "Nothing"
                ' Sentinel that survives findIllegalChars and is caught below to put files
                ' directly in the top folder.
                subFolderName = "EmptySubFolder"
            Case "Material"
                subFolderName = dxfmaterial
            Case "Thickness"
                subFolderName = dxfThickness
            Case "Thickness-Material"
                ' For example thickness "2" and material "S235" give "2-S235"; two empty values
                ' give "-", which falls into the Undefined case below.
                subFolderName = dxfThickness & "-" & dxfmaterial
            Case "Material-Thickness"
                subFolderName = dxfmaterial & "-" & dxfThickness
            ' An unknown SubFolder leaves subFolderName Nothing, which findIllegalChars returns
            ' unchanged, giving "Undefined " plus the SubFolder value.
            Case Else
        End Select

        subFolderName = findIllegalChars(subFolderName)

        If String.IsNullOrEmpty(subFolderName) Or subFolderName = "-" Then
            subFolderName = topFolderName & "\" & "Undefined " & SubFolder
        ElseIf subFolderName = "EmptySubFolder" Then
            subFolderName = topFolderName
        Else
            subFolderName = topFolderName & "\" & subFolderName
        End If

        'If the subfoldername does not exist, create it.
        If Not Directory.Exists(subFolderName) Then
            Directory.CreateDirectory(subFolderName)
        End If

        FileName = subFolderName & "\"


    End Sub

    ''' <summary>
    ''' Returns an 11-slot array in which only indexes 1, 4 and 5 are ever filled, from the DXF,
    ''' STEP and STEP2 attributes of InsertFileNameonExport; every other slot stays Nothing.
    ''' </summary>
    Public Function TrueFalseSettings(oXMLfile As String, oConfig As String) As String()
        Dim settingsArray As String() = New String(10) {}
        Dim xmlDoc As XmlDocument = LoadXMLfile(oXMLfile)
        If xmlDoc Is Nothing Then Return settingsArray
        Dim configNode As XmlNode = xmlDoc.SelectSingleNode("Configurations/" + oConfig)
        If configNode Is Nothing Then Return settingsArray

        For Each node As XmlNode In configNode
            If node.Name = "InsertFileNameonExport" Then
                Try
                    settingsArray(1) = node.Attributes.GetNamedItem("InsertDXFlink").Value
                    settingsArray(4) = node.Attributes.GetNamedItem("InsertSTEPlink").Value
                    settingsArray(5) = node.Attributes.GetNamedItem("InsertSTEP2link").Value
                Catch ex As Exception
                End Try
            End If
        Next

        Return settingsArray

    End Function

    ''' <summary>
    ''' Looks up the first Setting element whose ID equals oValue and converts its Value with CBool;
    ''' a missing file, no match, a missing Value or an unconvertible text all yield False.
    ''' </summary>
    Public Function SettingsBoolean(oXMLfile As String, oConfig As String, oValue As String) As Boolean
        Dim settingsValue As Boolean = False
        Dim xmlDoc As XmlDocument = LoadXMLfile(oXMLfile)
        Dim nodes As XmlNodeList
        Dim node As XmlNode = Nothing


        If xmlDoc IsNot Nothing Then
            nodes = xmlDoc.SelectNodes("/Configurations/" & oConfig & "/Setting[@ID='" & oValue & "']")
        Else
            Return False
        End If

        For Each node In nodes
            ' The loop only captures the first match into node; if there is none, node stays
            ' Nothing and the Try below returns the default.
            If Not node Is Nothing Then node = node
            Exit For
        Next
        Try
            settingsValue = CBool(node.Attributes.GetNamedItem("Value").Value)
        Catch ex As Exception
        End Try

        Return settingsValue
    End Function

    ''' <summary>
    ''' Same lookup as SettingsBoolean but with a caller-chosen element name, returning oColumnName
    ''' as the fallback whenever the file, element or Value attribute is absent.
    ''' </summary>
    Public Function SettingsString(oXMLfile As String, oConfig As String, oSetting As String, oValue As String, oColumnName As String) As String
        Dim settingsValue As String = oColumnName
        Dim xmlDoc As XmlDocument = LoadXMLfile(oXMLfile)
        Dim nodes As XmlNodeList
        Dim node As XmlNode = Nothing

        If xmlDoc IsNot Nothing Then
            nodes = xmlDoc.SelectNodes("/Configurations/" & oConfig & "/" & oSetting & "[@ID='" & oValue & "']")
        Else
            Return CStr(oColumnName)
        End If

        For Each node In nodes
            If Not node Is Nothing Then node = node
            Exit For
        Next

        Try
            settingsValue = node.Attributes.GetNamedItem("Value").Value
        Catch ex As Exception
        End Try

        Return settingsValue
    End Function

    ''' <summary>
    ''' Reads the attribute named oValue from the first element at the path, or Nothing if the file,
    ''' element or attribute is missing.
    ''' </summary>
    Public Function SettingsStringWithAttributes(oXMLfile As String, oConfig As String, oSetting As String, oValue As String) As String
        Dim xmlDoc As XmlDocument = LoadXMLfile(oXMLfile)
        If xmlDoc Is Nothing Then Return Nothing

        Dim node As XmlNode = xmlDoc.SelectSingleNode("/Configurations/" + oConfig + "/" + oSetting)
        Dim result As String

        Try
            result = node.Attributes.GetNamedItem(oValue).Value
        Catch ex As Exception
            result = Nothing
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Returns the first node from the XPath query whose ID attribute equals oNode, or Nothing;
    ''' every matched node must carry an ID attribute.
    ''' </summary>
    Public Function nodeExist(ByVal xmlDoc As XmlDocument, ByVal objNodeList As String, ByVal oNode As String) As XmlNode

        Dim objXMLNodeList As XmlNodeList = xmlDoc.SelectNodes(objNodeList)

        For Each xmlNode As XmlNode In objXMLNodeList
            If xmlNode.Attributes.GetNamedItem("ID").Value = oNode Then Return xmlNode
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a detached &lt;Setting ID="..." Value="..."/&gt; element in the shape that
    ''' SettingsBoolean and nodeExist read; the caller must still append it to the document.
    ''' </summary>
    Public Function MaakItem(ByVal xmlDoc As XmlDocument, ByVal Name As String, ByVal Value As String) As XmlNode
        Dim item As XmlNode = xmlDoc.CreateElement("Setting")
        Dim nameAttribute As XmlAttribute = xmlDoc.CreateAttribute("ID")
        Dim valueAttribute As XmlAttribute = xmlDoc.CreateAttribute("Value")

        nameAttribute.Value = Name : valueAttribute.Value = Value
        item.Attributes.Append(nameAttribute) : item.Attributes.Append(valueAttribute)

        Return item
    End Function

    ''' <summary>
    ''' Row 0 holds ID, row 1 Value and row 2 Suffix or Nothing, one column per matching element; ID
    ''' and Value must exist on every match.
    ''' </summary>
    Public Function readPropList(oXMLfile As String, oConfig As String) As String(,)
        Dim xmlDoc As XmlDocument = LoadXMLfile(oXMLfile)

        Dim nodes As XmlNodeList
        If xmlDoc IsNot Nothing Then
            nodes = xmlDoc.SelectNodes("/Configurations/" & oConfig)
        Else
            Return Nothing
        End If

        ' The upper bound is nodes.Count, so there is one extra, always empty column; two matches
        ' give a 3-by-3 array with columns 0 and 1 filled.
        Dim cpList As String(,) = New String(2, nodes.Count) {}

        For i As Integer = 0 To nodes.Count - 1
            cpList(0, i) = nodes(i).Attributes.GetNamedItem("ID").Value
            cpList(1, i) = nodes(i).Attributes.GetNamedItem("Value").Value
            Try
                cpList(2, i) = nodes(i).Attributes.GetNamedItem("Suffix").Value
            Catch ex As Exception
                cpList(2, i) = Nothing
            End Try
        Next i

        Return cpList
    End Function

    ''' <summary>
    ''' Strips characters that Windows forbids in file names, so "A/B:1" becomes "AB1"; backslashes
    ''' are removed too, which keeps the result to a single folder level.
    ''' </summary>
    Public Function findIllegalChars(extendedFileName) As String

        ' Nothing compares equal to String.Empty here, so both empty input and Nothing return
        ' Nothing.
        If extendedFileName = String.Empty Then Return Nothing

        Dim illegalChars As Char() = ("\/:*?" & Chr(34) & "<>|").ToCharArray()

        Dim sb As New StringBuilder()

        For Each c As Char In extendedFileName

            If Array.IndexOf(illegalChars, c) = -1 Then sb.Append(c)

        Next

        Return sb.ToString()
    End Function

End Module
