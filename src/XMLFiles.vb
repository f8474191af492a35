' Reads and edits XML files in which the root holds entry elements, each found by the value of one
' attribute and holding named child elements or further attributes. Each file-based function loads
' the document from a path and walks the root's children, then their children or attributes. It
' reports the outcome as a string: "NoFile" when loading fails, "NoEntry" when nothing matches, or
' the value, "Written" or "Deleted". Most of them save the document back to the same path on every
' exit after a successful load, reads included. The XmlDocument overloads change a document in
' memory and leave saving to the caller, and WriteEmptyFile creates the minimal file the loaders
' need.
Imports System.Xml

''' <summary>
''' Holds only Shared functions and no fields, so each call loads its own XmlDocument and nothing
''' carries over between calls.
''' </summary>
Friend Class XMLFiles
    '####################################################################################################################################################################################################
    'T.R.L.P 
    'Returns string with either the value in Xml_File with XMLNodeAttribute="XMLNodeAttrValue" -> following Node ReqEntry / or "NoEntry" if no entry found / or "NoFile" if file didn't load
    '####################################################################################################################################################################################################
    Public Shared Function ReadSingleEntry(ByVal File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String, ByVal ReqEntry As String) As String
        ' Returns the InnerText of the first child named ReqEntry under the first entry, in
        ' document order, whose XMLNodeAttribute equals XMLNodeAttrValue.
        Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
        Try
            xmldoc.Load(File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
        Try
            ' For Each over DocumentElement enumerates its child nodes, so the outer loop visits
            ' each entry under the root and the inner loop each of that entry's children.
            For Each ParentNode In xmldoc.DocumentElement
                For Each childnode In ParentNode.ChildNodes
                    ' An entry without the attribute makes Attributes(XMLNodeAttribute) Nothing,
                    ' and reading .Value then throws. The empty Catch skips that child and the
                    ' search goes on. Because And evaluates both sides, this happens even for
                    ' children whose name does not match.
                    Try
                        If ParentNode.Attributes(XMLNodeAttribute).Value = XMLNodeAttrValue And childnode.Name = ReqEntry Then
                            ' The loaded document is written back to File before returning, as on
                            ' every exit after the load, so even a read rewrites the file.
                            xmldoc.Save(File)
                            ' InnerText returns the text itself, for example "&" where the file
                            ' holds "&amp;".
                            Return childnode.InnerText
                        End If
                    Catch Ex As Exception
                    End Try
                Next
            Next
        Catch
            ' An error outside the per-child Try is reported the same way as no match.
            xmldoc.Save(File)
            Return "NoEntry"
        End Try
        xmldoc.Save(File)
        Return "NoEntry"
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P 
    'Returns string with either the (relative) entry value at XMLNodeAttribute.Name="XMLNodeAttrValue" -> child node InnerXml="ReqEntry" / "NoEntry" if no entry found / "NoFile" if file does not exist
    '####################################################################################################################################################################################################
    Public Shared Function ReadFileEntry(ByVal Xml_File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String, ByVal ReqEntry As String) As String
        ' Matches like ReadSingleEntry, but the matched text is taken as a path relative to
        ' main.cfgModPath or one of main.strMoreModPaths. It is returned only if a file exists
        ' there, and the value returned is the relative text, not the joined path.
        Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
        'load xml
        Try
            xmldoc.Load(Xml_File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
        'if file load s uccessfully look for ModPath Value
        Try
            For Each ParentNode In xmldoc.DocumentElement
                For Each childnode In ParentNode.ChildNodes
                    Try
                        If ParentNode.Attributes(XMLNodeAttribute).Value = XMLNodeAttrValue And childnode.Name = ReqEntry Then
                            'check first in cfgModPath for file
                            If IO.File.Exists(main.cfgModPath & "\" & childnode.InnerText) Then
                                xmldoc.Save(Xml_File)
                                Return childnode.InnerText
                            End If
                            'check in Mod Paths
                            Dim Pathloop As Integer
                            ' Example: with text "data\a.xml" and cfgModPath "d:\mod",
                            ' "d:\mod\data\a.xml" is checked first, then each extra path in array
                            ' order. If no folder has the file, this child is left and the search
                            ' continues, so a later matching entry whose file exists can still be
                            ' returned. An exception here, such as strMoreModPaths being Nothing,
                            ' is swallowed by the per-child Catch.
                            For Pathloop = 0 To main.strMoreModPaths.GetLength(0) - 1
                                If IO.File.Exists(main.strMoreModPaths(Pathloop) & "\" & childnode.InnerText) Then
                                    xmldoc.Save(Xml_File)
                                    Return childnode.InnerText
                                End If
                            Next
                        End If
                    Catch Ex As Exception
                    End Try
                Next
            Next
        Catch
            xmldoc.Save(Xml_File)
            Return "NoEntry"
        End Try
        xmldoc.Save(Xml_File)
        Return "NoEntry"
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P 
    'Returns string with success/failure of writing AlterEntryValue
    '####################################################################################################################################################################################################
    Public Shared Function WriteSingleEntry(ByVal File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String, ByVal ReqEntry As String, ByVal ToWriteEntry As String) As String
        ' Finds the child the same way as ReadSingleEntry and replaces its text. Only the first
        ' match changes, and a missing entry is not created: the caller gets "NoEntry" and the
        ' file is saved unchanged.
        Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
        Try
            xmldoc.Load(File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
        Try
            For Each ParentNode In xmldoc.DocumentElement
                For Each childnode In ParentNode.ChildNodes
                    Try
                        If ParentNode.Attributes(XMLNodeAttribute).Value = XMLNodeAttrValue And childnode.Name = ReqEntry Then
                            ' InnerText stores ToWriteEntry as text, escaping "<" and "&".
                            childnode.InnerText = ToWriteEntry
                            ' If Save throws here, the empty Catch below swallows it and the loop
                            ' goes on instead of returning.
                            xmldoc.Save(File)
                            Return "Written"
                        End If
                    Catch Ex As Exception
                    End Try
                Next
            Next
        Catch
            xmldoc.Save(File)
            Return "NoEntry"
        End Try
        xmldoc.Save(File)
        Return "NoEntry"
    End Function
	Public Shared Function AlterAttribute(ByVal File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String, ByVal ReqEntry As String, ByVal ToWriteEntry As String) As String
		' Same lookup as WriteSingleEntry, but the inner loop walks the matched entry's
		' attributes, so ReqEntry names an attribute. Example: with XMLNodeAttribute "name",
		' XMLNodeAttrValue "x" and ReqEntry "dir", <e name="x" dir="a"/> becomes <e name="x"
		' dir="new"/>. An attribute that does not exist is not added.
		Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
		Try
			xmldoc.Load(File)
		Catch Ex As Exception
			Return "NoFile"
		End Try
		Try
			For Each ParentNode In xmldoc.DocumentElement
				' A root child with no attribute collection, such as a comment, gives Nothing
				' here. Iterating it throws outside the per-attribute Try, so the outer Catch ends
				' the whole search with "NoEntry".
				For Each childnode In ParentNode.Attributes
					Try
						If ParentNode.Attributes(XMLNodeAttribute).Value = XMLNodeAttrValue And childnode.Name = ReqEntry Then
							' Setting InnerText on an attribute replaces its value.
							childnode.InnerText = ToWriteEntry
							xmldoc.Save(File)
							Return "Written"
						End If
					Catch Ex As Exception
					End Try
				Next
			Next
		Catch
			xmldoc.Save(File)
			Return "NoEntry"
		End Try
		xmldoc.Save(File)
		Return "NoEntry"
	End Function
    '####################################################################################################################################################################################################
    'T.R.L.P 
    'Replaces entire line of XMLNodeAttribute="moddbentry" by string.Empty returns "Deleted" if succeeds or "NoFile" or "NoEntry" if file/entry not found
    '####################################################################################################################################################################################################
    Public Shared Function RemoveElementByAttributeValue(ByVal File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String) As String
        ' Deletes every root child whose XMLNodeAttribute equals XMLNodeAttrValue, then saves.
        ' "Deleted" is returned whenever the walk and the save complete, even if nothing matched.
        Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
        Dim xmlroot As XmlElement
        Try
            xmldoc.Load(File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
        Try
            ' The walk goes over a copy of the root's children, so a removal does not end it.
            For Each ParentNode In xmldoc.DocumentElement.Cast(Of XmlNode).ToArray
                xmlroot = xmldoc.DocumentElement
                For Each childnode In ParentNode.ChildNodes
                    ' The test sits inside the loop over the entry's children, so an entry with no
                    ' child nodes, such as <mod moddir="x"/>, is never tested or removed. ?. turns
                    ' a missing attribute into Nothing instead of an exception.
                    If ParentNode.Attributes(XMLNodeAttribute)?.Value = XMLNodeAttrValue Then
                        xmlroot.RemoveChild(ParentNode)
                        ' Exit For stops scanning the removed entry's children, and the outer loop
                        ' moves on to the next entry in the copied array.
                        Exit For
                    End If
                Next
            Next
        Catch
            ' This exit returns without saving, so the file keeps its earlier content.
            Return "NoEntry"
        End Try
        Try
            ' A save failure is reported as "NoFile", the same code as a failed load.
            xmldoc.Save(File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
        Return "Deleted"
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P 
    'Replaces entire line of XMLNodeAttribute="moddbentry" by string.Empty returns "Deleted" if succeeds or "NoFile" or "NoEntry" if file/entry not found
    '####################################################################################################################################################################################################
    Public Shared Function RemoveModDBEntry(ByVal File As String, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String) As String
        ' Same test as RemoveElementByAttributeValue, but the outer loop walks the live child
        ' list. RemoveChild detaches the node from its siblings, so the enumeration stops after
        ' the first removal and at most one entry is removed per call.
        Dim xmldoc As New XmlDocument : Dim ParentNode As XmlNode : Dim childnode As XmlNode
        Dim xmlroot As XmlElement
        Try
            xmldoc.Load(File)
        Catch Ex As Exception
            Return "NoFile"
        End Try
		Try
			For Each ParentNode In xmldoc.DocumentElement
				xmlroot = xmldoc.DocumentElement
				For Each childnode In ParentNode.ChildNodes
					If ParentNode.Attributes(XMLNodeAttribute)?.Value = XMLNodeAttrValue Then
                        xmlroot.RemoveChild(ParentNode)
                        Exit For
                    End If
                Next
            Next
        Catch
            xmldoc.Save(File)
            Return "NoEntry"
        End Try
        ' The file is saved on both exits, and "Deleted" is returned even when nothing matched.
        xmldoc.Save(File)
        Return "Deleted"
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P
    'Removes ModDBEntry from XMLDocument (to use in actual pause_options.xml)
    '####################################################################################################################################################################################################
    Public Shared Function RemoveModDBEntry(ByVal XMLDocument As XmlDocument, ByVal XMLNodeAttribute As String, ByVal XMLNodeAttrValue As String) As String
        ' Edits an already loaded document without saving, so the caller must save it. It shares
        ' the file overload's one-removal-per-call and entries-without-children behaviour, and a
        ' Nothing document ends in the Catch with "NoEntry".
        Dim ParentNode As XmlNode : Dim childnode As XmlNode
        Dim xmlroot As XmlElement
        Try
            For Each ParentNode In XMLDocument.DocumentElement
                xmlroot = XMLDocument.DocumentElement
                For Each childnode In ParentNode.ChildNodes
					If ParentNode.Attributes(XMLNodeAttribute)?.Value = XMLNodeAttrValue Then
                        xmlroot.RemoveChild(ParentNode)
                        Exit For
                    End If
                Next
            Next
        Catch
            Return "NoEntry"
        End Try
        Return "Deleted"
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P 
    ' Create "Blank" File with key Key / Returns True/ False state
    '####################################################################################################################################################################################################
    Public Shared Function WriteEmptyFile(ByVal File As String, ByVal Key As String) As Boolean
        'if file does not exist
        'open file
        Dim ff As Integer = FreeFile()
        ' Starts as True, so an existing file, which is left untouched, counts as success; only an
        ' error while creating or writing gives False.
        WriteEmptyFile = True
        Try
            If Not IO.File.Exists(File) Then
                ' FreeFile picks an unused file number for the Visual Basic file functions used
                ' here.
                FileOpen(ff, File, OpenMode.Output)
                PrintLine(ff, "<?xml version=""1.0"" encoding=""iso-8859-1"" ?>")
                ' The file holds just the declaration and an empty root named Key, enough for Load
                ' in the other functions to succeed. Key is written as is, so a name that is not a
                ' valid element name yields a file that later loads report as "NoFile".
                PrintLine(ff, "<" & Key & ">")
                PrintLine(ff, "</" & Key & ">")
                FileClose(ff)
            End If
        Catch
            'if gets error when creating or writing reports false
            WriteEmptyFile = False
        End Try
    End Function
    '####################################################################################################################################################################################################
    'T.R.L.P
    'Puts ModDBEntry entries into XMLDocument
    'PutModDBEntry(New String(){"moddir","modname"},New String(){"d:\mod\","mod_masterplan"},pause_options_xmldocument)
    'Returns "Invalid Arguments" if No Entry Names given as array or Array arguments are invalid. 
    '####################################################################################################################################################################################################
    Public Shared Function PutModDBEntry(ByVal strEntryNames() As String, ByVal strValueNames() As String, ByVal XMLDocument As XmlDocument) As String
        ' Appends one new mod element to the root of XMLDocument, built from paired names and
        ' values, and does not save. It returns "No Arguments" when either array is Nothing and
        ' "Invalid Arguments" when either is empty or their lengths differ, with nothing added;
        ' otherwise it returns "Written".
        Dim ModDBElement As XmlNode
        Dim val As String = "Written"  'assume all probolems for errors
        'check if strings actually have values
        If strEntryNames Is Nothing Or strValueNames Is Nothing Then
            val = "No Arguments"
            Return val
        Else
            If strEntryNames.GetLength(0) > 0 And strValueNames.GetLength(0) > 0 And strEntryNames.GetLength(0) = strValueNames.GetLength(0) Then
                'Create Mod node mods_install.xml
                ModDBElement = XMLDocument.CreateElement("mod")
                XMLDocument.DocumentElement.AppendChild(ModDBElement)
                'create Nodes and InnerXML
                Dim iIndex As Integer = 0
                ' Names must be valid XML names: CreateAttribute and CreateElement throw
                ' otherwise, and nothing here catches it.
                For Each strEntryName In strEntryNames
                    Dim EntryElement As XmlNode = Nothing
                    ' Position decides the node kind: indexes 0 and 1 become attributes, later
                    ' ones child elements. The header example gives <mod moddir="d:\mod\"
                    ' modname="mod_masterplan" />, and a third pair "desc" and "x" would add
                    ' <desc>x</desc> inside it.
                    If iIndex < 2 Then 'first two are for attributes
                        Dim att As XmlAttribute = XMLDocument.CreateAttribute(strEntryName)
                        ' A value of "" or "NoEntry", the marker the Read functions return, leaves
                        ' the attribute present but empty, so passing a read result on does not
                        ' store the marker text.
                        If Not strValueNames(iIndex) = "" And Not strValueNames(iIndex) = "NoEntry" Then att.Value = strValueNames(iIndex)
                        ModDBElement.Attributes.Append(att)
                    Else
                        EntryElement = XMLDocument.CreateElement(strEntryName)
                        ' InnerText escapes the value, so "&" is stored as "&amp;".
                        If Not strValueNames(iIndex) = "" And Not strValueNames(iIndex) = "NoEntry" Then EntryElement.InnerText = strValueNames(iIndex)
                        ' The element is added even when its value was skipped, so the entry
                        ' always gets one node per name.
                        ModDBElement.AppendChild(EntryElement)
                    End If
                    iIndex += 1
                Next
            Else
                val = "Invalid Arguments"
            End If
            Return val
        End If
    End Function
End Class
