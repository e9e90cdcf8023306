' Builds one Word paragraph through chained calls: each Append, Add and Set method changes the
' wrapped Paragraph and returns the same instance. The constructor creates the paragraph and
' appends its ParagraphProperties before anything else. Runs, hyperlinks, bookmarks, fields and
' images then follow as later children, in call order. Spacing, bulleting, justification and
' indentation all edit that one properties element, so they depend on it staying in place.
' Bookmark ids come from a counter shared by every instance.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml

Public Class WordParagraph
    Private _openXmlParagraph As Paragraph
    ''' <summary>
    ''' Bookmark ids count from 0 across all paragraphs, and each AddBookmark call uses the next
    ''' one, so no two bookmarks of a document share an id.
    ''' </summary>
    Private Shared _bookmarkCount As Integer = 0
    Private _style As String
    Private _FollowOnStyle As Boolean = True

    Public Sub New(Optional ByVal style As String = Nothing)
        _openXmlParagraph = New Paragraph()
        _style = style

        SetParagraphProperties(style)
    End Sub

    Public Property FollowOnStyle() As Boolean
        Get
            Return _FollowOnStyle
        End Get
        Set(ByVal value As Boolean)
            _FollowOnStyle = Value
        End Set
    End Property


    Public ReadOnly Property OpenXmlParagraph() As Paragraph
        Get
            Return _openXmlParagraph
        End Get
    End Property

    Public ReadOnly Property Style() As String
        Get
            Return _style
        End Get
    End Property

    ''' <summary>
    ''' Counts only direct Run children. Tab, field and image runs count, so one AppendAutoField
    ''' adds 5. Runs nested inside Hyperlink elements do not count.
    ''' </summary>
    Public ReadOnly Property RunCount() As Integer
        Get
            Return _openXmlParagraph.Elements(Of Run).Count()
        End Get
    End Property

    ''' <summary>
    ''' ParagraphProperties must be the paragraph's first child. It only comes first because the
    ''' constructor calls this before anything else is appended. Later calls take the first
    ''' branch and only replace the style id, kept first among the properties; no style removes it.
    ''' </summary>
    Private Sub SetParagraphProperties(ByVal style As String)
        If _openXmlParagraph.ParagraphProperties IsNot Nothing Then
            _openXmlParagraph.ParagraphProperties.ParagraphStyleId = If(style Is Nothing, Nothing, New ParagraphStyleId() With {.Val = style})
        Else

            Dim pProperties = New ParagraphProperties()

            If style IsNot Nothing Then
                pProperties.RemoveAllChildren(Of ParagraphStyleId)()
                pProperties.Append(New ParagraphStyleId() With {.Val = style})
            End If

            _openXmlParagraph.Append(pProperties)
        End If
    End Sub

    ''' <summary>
    ''' The value is written as its decimal string. Nothing happens when the properties element is
    ''' absent, which after construction only follows a RemoveLastAppend that removed it.
    ''' </summary>
    Public Sub SetSpaceAfter(ByVal space As Integer)
        If Me.OpenXmlParagraph.ParagraphProperties IsNot Nothing Then
            InitSpaceBetweenLines()
            Me.OpenXmlParagraph.ParagraphProperties.SpacingBetweenLines.After = space.ToString
        End If
    End Sub

    Public Sub SetSpaceBefore(ByVal space As Integer)
        If Me.OpenXmlParagraph.ParagraphProperties IsNot Nothing Then
            InitSpaceBetweenLines()
            Me.OpenXmlParagraph.ParagraphProperties.SpacingBetweenLines.Before = space.ToString
        End If
    End Sub

    ''' <summary>
    ''' Creates the spacing element only when it is missing. This lets SetSpaceBefore and
    ''' SetSpaceAfter share one element instead of each replacing the other's value.
    ''' </summary>
    Private Sub InitSpaceBetweenLines()
        If Me.OpenXmlParagraph.ParagraphProperties.SpacingBetweenLines Is Nothing Then
            Me.OpenXmlParagraph.ParagraphProperties.SpacingBetweenLines = New SpacingBetweenLines()
        End If
    End Sub

    ''' <summary>
    ''' AddSpace calls this overload, because the string-style overload needs two arguments. Its
    ''' spaces therefore get a run with no run properties.
    ''' </summary>
    Public Function AppendText(ByVal text As String, Optional ByVal style As WordFontStyle = Nothing) As WordParagraph
        _openXmlParagraph.Append(NewRun(text, style))
        Return Me
    End Function

    Public Function AppendText(ByVal text As String, ByVal style As String) As WordParagraph
        _openXmlParagraph.Append(NewRun(text, style))
        Return Me
    End Function

    ''' <summary>
    ''' Each space becomes its own unstyled run. A count of 3 appends three runs and raises RunCount
    ''' by 3, while a count of 0 or less appends nothing.
    ''' </summary>
    Public Function AddSpace(ByVal count As Integer) As WordParagraph
        Dim i As Integer = 1
        While i <= count
            AppendText(" ")
            i = i + 1
        End While
        Return Me
    End Function

    Public Function AddSpace() As WordParagraph
        Return AddSpace(1)
    End Function

    ''' <summary>
    ''' The tab goes in a run of its own, with no run properties.
    ''' </summary>
    Public Function AddTab() As WordParagraph
        _openXmlParagraph.Append(New Run(
            New Wordprocessing.TabChar()
        ))
        Return Me
    End Function

    ''' <summary>
    ''' Preserve keeps leading and trailing spaces. Without it, the single-space runs from
    ''' AddSpace would be dropped. With no style, the run is written with no run properties.
    ''' </summary>
    Private Function NewRun(ByVal text As String, ByVal style As String) As Run
        Return New Run(If(style Is Nothing, Nothing, New RunProperties(New RunStyle() With {
         .Val = style
        })), New Text(text) With {
         .Space = SpaceProcessingModeValues.Preserve
        })
    End Function

    ''' <summary>
    ''' Run properties are appended before the text because they must be a run's first child. A null
    ''' style leaves the run with only its text.
    ''' </summary>
    Private Function NewRun(ByVal text As String, ByVal style As WordFontStyle) As Run
        Dim run As New Run()
        If style IsNot Nothing Then
            run.Append(style.GetRunProperties())
        End If
        run.Append(New Text(text) With {
         .Space = SpaceProcessingModeValues.Preserve
        })
        Return run
    End Function

    ''' <summary>
    ''' The link's Id is the relationship's id, which ties the displayed run to the relationship's
    ''' external target.
    ''' </summary>
    Public Function AppendExternalHyperlink(ByVal text As String, ByVal hyperlinkRelationship As HyperlinkRelationship, Optional ByVal style As String = Nothing) As WordParagraph
        Dim hyperlink As New Hyperlink(NewRun(text, style))
        hyperlink.Id = hyperlinkRelationship.Id

        _openXmlParagraph.Append(hyperlink)
        Return Me
    End Function

    Public Function AppendExternalHyperlink(ByVal text As String, ByVal hyperlinkRelationship As HyperlinkRelationship, ByVal style As WordFontStyle) As WordParagraph
        Dim hyperlink As New Hyperlink(NewRun(text, style))
        hyperlink.Id = hyperlinkRelationship.Id

        _openXmlParagraph.Append(hyperlink)
        Return Me
    End Function

    ''' <summary>
    ''' Anchor names a bookmark, such as one made by AddBookmark. Unlike the WordFontStyle overload,
    ''' this one leaves History unset.
    ''' </summary>
    Public Function AppendInternalHyperlink(ByVal text As String, ByVal bookmarkReference As String, Optional ByVal style As String = Nothing) As WordParagraph
        Dim hyperlink As New Hyperlink() With {
         .Anchor = bookmarkReference
        }
        hyperlink.Append(NewRun(text, style))

        _openXmlParagraph.Append(hyperlink)

        Return Me
    End Function

    Public Function AppendInternalHyperlink(ByVal text As String, ByVal bookmarkReference As String, ByVal style As WordFontStyle) As WordParagraph
        Dim hyperlink As New Hyperlink() With {
         .History = True,
         .Anchor = bookmarkReference
        }
        hyperlink.Append(NewRun(text, style))

        _openXmlParagraph.Append(hyperlink)

        Return Me
    End Function

    ''' <summary>
    ''' A null name throws NullReferenceException and an empty name throws ArgumentException. Start
    ''' and end are appended next to each other, so the bookmark marks a position and wraps no text.
    ''' Both take the current counter value before it is incremented, so they share one id.
    ''' </summary>
    Public Function AddBookmark(ByVal bookmarkName As String) As WordParagraph
        If String.IsNullOrEmpty(bookmarkName) Then
            If bookmarkName IsNot Nothing Then
                Throw New ArgumentException()
            Else
                Throw New NullReferenceException()
            End If
        End If

        _openXmlParagraph.Append(New BookmarkStart With {
         .Name = bookmarkName,
         .Id = _bookmarkCount
        })

        _openXmlParagraph.Append(New BookmarkEnd() With {
         .Id = _bookmarkCount
        })
        _bookmarkCount += 1

        Return Me
    End Function

    ''' <summary>
    ''' Points the paragraph at numbering instance 1 at the given level. Each call appends another
    ''' NumberingProperties rather than replacing one. GetIndentation reads the level back to
    ''' compute an indent.
    ''' </summary>
    Public Function MakeBulleted(ByVal indentationLevel As Integer) As WordParagraph
        If indentationLevel < 0 Then
            Throw New ArgumentException("indentation level must be 0 or greater")
        End If

        _openXmlParagraph.ParagraphProperties.Append(New NumberingProperties(
            New NumberingLevelReference() With {
             .Val = indentationLevel
         },
            New NumberingId() With {
             .Val = 1
            }
            ))

        Return Me
    End Function

    ''' <summary>
    ''' Writes a complex field as five runs: begin, the code, separate, a cached result of "1", and
    ''' end. Word shows the cached "1" until fields are updated. A code of "PAGE" becomes the field
    ''' code " PAGE \* MERGEFORMAT ".
    ''' </summary>
    Public Function AppendAutoField(ByVal code As String) As WordParagraph
        _openXmlParagraph.Append(
            New Run(
                New FieldChar() With {
                 .FieldCharType = FieldCharValues.Begin
             }
            ),
            New Run(
                New FieldCode() With {
                 .Text = String.Format(" {0} \* MERGEFORMAT ", code),
                 .Space = SpaceProcessingModeValues.Preserve
                }
            ),
            New Run(
                New FieldChar() With {
                 .FieldCharType = FieldCharValues.Separate
                }
            ),
            New Run(
                New RunProperties(
                    New NoProof()
                ),
                New Text("1")
            ),
            New Run(
                New RunProperties(
                    New NoProof()
                ),
                New FieldChar() With {
                 .FieldCharType = FieldCharValues.[End]
                }
            )
        )

        Return Me
    End Function

    ''' <summary>
    ''' Appends rather than replaces, so each further call adds another Justification element.
    ''' </summary>
    Public Function SetJustification(ByVal justification As JustificationValues) As WordParagraph
        _openXmlParagraph.ParagraphProperties.Append(
            New Justification() With {
             .Val = justification
            }
        )
        Return Me
    End Function

    ''' <summary>
    ''' Assigning through the property replaces any earlier Indentation, and only its Start is set.
    ''' </summary>
    Public Function SetIndentation(ByVal indentation As Integer) As WordParagraph
        _openXmlParagraph.ParagraphProperties.Indentation = New Indentation() With {
         .Start = indentation.ToString()
        }
        Return Me
    End Function

    ''' <summary>
    ''' Numbering takes precedence over explicit indentation. At level 1 the result is 2 ×
    ''' WordExporter.DefaultBulletIndentation. With neither numbering nor indentation set, it
    ''' returns "0".
    ''' </summary>
    Public Function GetIndentation() As String
        If _openXmlParagraph.ParagraphProperties.GetFirstChild(Of NumberingProperties)() IsNot Nothing Then
            Return ((CInt(_openXmlParagraph.ParagraphProperties.NumberingProperties.NumberingLevelReference.Val) + 1) * WordExporter.DefaultBulletIndentation).ToString()
        ElseIf _openXmlParagraph.ParagraphProperties.Indentation IsNot Nothing Then
            Return _openXmlParagraph.ParagraphProperties.Indentation.Start
        End If

        Return "0"
    End Function

    ''' <summary>
    ''' Removes whatever child is last, not a whole earlier call. After AppendAutoField it drops
    ''' only the end run, and after AddBookmark only the BookmarkEnd. On a paragraph with no content
    ''' it removes the ParagraphProperties, and later property-editing calls then hit a null.
    ''' </summary>
    Public Function RemoveLastAppend() As WordParagraph
        _openXmlParagraph.LastChild.Remove()
        Return Me
    End Function

    Public Function AddImage(ByVal image As WordImage) As WordParagraph
        Me.OpenXmlParagraph.Append(
            New Run(
                image.CreateOpenXMLImage()
            )
        )
        Return Me
    End Function

    ''' <summary>
    ''' The properties already exist here, so this only replaces the style id. Passing Nothing
    ''' clears it.
    ''' </summary>
    Public Function SetStyle(ByVal style As String) As WordParagraph
        _style = style
        SetParagraphProperties(style)
        Return Me
    End Function
End Class
