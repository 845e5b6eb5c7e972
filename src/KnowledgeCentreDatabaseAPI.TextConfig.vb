' Looks up one value in an XML text configuration held in a string. It scans each text element
' directly under a top-level root element for a code attribute that matches the requested code,
' then reads the named child element of that text element and returns its trimmed text. Codes and
' element names are compared ignoring case and surrounding spaces. The first match in document
' order wins, and Nothing is returned for missing input, no match or unparsable XML.
Imports System.Windows.Forms
Imports System.IO
Imports System.Net.Sockets
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data.OleDb

Partial Public Class KnowledgeCentreDatabaseAPI

#Region " String Processing "

    ''' <summary>
    ''' Example: with the string &lt;root&gt;&lt;text code="Greet"&gt;&lt;title&gt; Hi
    ''' &lt;/title&gt;&lt;/text&gt;&lt;/root&gt;, the code " greet " and the element "TITLE", the
    ''' code matches after trimming and lowering, the title child matches by name, and the result is
    ''' "Hi".
    ''' </summary>
    Public Shared Function GetElement_A_FromTextCode_B_FromTextConfigFileString_C(ByVal ReceivedTargetElement As String, ByVal ReceivedTargetTextCode As String, ByVal ReceivedTextConfigFileString As String) As String
        Dim ProcessingReturnStr As String = Nothing

        ' In Visual Basic a string compared with Nothing is treated as "", so this test fails for
        ' both Nothing and an empty string, and either one makes the method return Nothing.
        If ReceivedTargetElement <> Nothing Then
            If ReceivedTargetElement <> "" Then
                If ReceivedTargetTextCode <> Nothing Then
                    If ReceivedTargetTextCode <> "" Then
                        If ReceivedTextConfigFileString <> Nothing Then
                            If ReceivedTextConfigFileString <> "" Then
                                Try
                                    Dim strReader As StringReader = New StringReader(ReceivedTextConfigFileString)
                                    Dim readerSettings As XmlReaderSettings = New XmlReaderSettings()
                                    readerSettings.DtdProcessing = DtdProcessing.Parse
                                    ' DTDs are parsed, but with no resolver set, external entities
                                    ' and DTD files are not fetched, so only the string's own
                                    ' content is read.
                                    readerSettings.XmlResolver = Nothing
                                    Dim xpathDocument As XPathDocument = New XPathDocument(XmlReader.Create(strReader, readerSettings))
                                    Dim xpathNavigator As XPathNavigator = xpathDocument.CreateNavigator()
                                    ' This path is matched case-sensitively, unlike the code and
                                    ' child-name comparisons below, so the root and text elements
                                    ' must be spelled exactly in lowercase.
                                    Dim xpathIterator As XPathNodeIterator = xpathNavigator.Select("root/text")

                                    While xpathIterator.MoveNext()
                                        Dim IsChildCodeNode As Boolean = False
                                        ' Elements with no children or no attributes are skipped,
                                        ' since they can neither carry a code nor hold the
                                        ' requested element.
                                        If xpathIterator.Current.HasChildren = True Then
                                            If xpathIterator.Current.HasAttributes = True Then
                                                ' The attributes are stepped through until "code"
                                                ' is found, wherever it stands on the element.
                                                xpathIterator.Current.MoveToFirstAttribute()
                                                While xpathIterator.Current.Name.Trim.ToLower <> "code" AndAlso xpathIterator.Current.MoveToNextAttribute()
                                                End While
                                                ' If no attribute is named code, the loop stops on
                                                ' the last attribute, this test fails, and the flag
                                                ' stays False.
                                                If xpathIterator.Current.Name.Trim.ToLower = "code" Then
                                                    If xpathIterator.Current.Value.Trim.ToLower = ReceivedTargetTextCode.Trim.ToLower Then
                                                        IsChildCodeNode = True
                                                    Else
                                                        IsChildCodeNode = False
                                                    End If
                                                End If
                                                ' The navigator returns from the attributes to the
                                                ' text element itself so that its child nodes can be
                                                ' walked next.
                                                xpathIterator.Current.MoveToParent()
                                                If IsChildCodeNode = True Then
                                                    xpathIterator.Current.MoveToFirstChild()
                                                    If xpathIterator.Current.Name.Trim.ToLower = ReceivedTargetElement.Trim.ToLower Then
                                                        ' This guard keeps the first value found, so a later
                                                        ' child with the same name, or a later text element
                                                        ' with the same code, cannot replace it.
                                                        If ProcessingReturnStr Is Nothing Then
                                                            ' Value is the element's string value, which joins
                                                            ' the text of all its descendants before trimming.
                                                            ProcessingReturnStr = xpathIterator.Current.Value.Trim
                                                        End If
                                                    Else
                                                        ' The remaining siblings of the first child are
                                                        ' visited in document order until one has the
                                                        ' requested name.
                                                        While xpathIterator.Current.MoveToNext()
                                                            If xpathIterator.Current.Name.Trim.ToLower = ReceivedTargetElement.Trim.ToLower Then
                                                                If ProcessingReturnStr Is Nothing Then
                                                                    ProcessingReturnStr = xpathIterator.Current.Value.Trim
                                                                End If
                                                            End If
                                                        End While
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End While
                                Catch ex As Exception
                                    ' A parse or navigation error gives the same Nothing as a
                                    ' failed lookup, so a caller cannot tell the two apart.
                                    ProcessingReturnStr = Nothing
                                End Try
                            Else
                                ProcessingReturnStr = Nothing
                            End If
                        Else
                            ProcessingReturnStr = Nothing
                        End If
                    Else
                        ProcessingReturnStr = Nothing
                    End If
                Else
                    ProcessingReturnStr = Nothing
                End If
            Else
                ProcessingReturnStr = Nothing
            End If
        Else
            ProcessingReturnStr = Nothing
        End If

        Return ProcessingReturnStr
    End Function

#End Region

End Class
