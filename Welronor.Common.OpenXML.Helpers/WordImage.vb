' Builds a WordprocessingML Drawing element for a picture from a stored relationship id, a display
' name and a size given in centimetres. CreateOpenXMLImage is the only public entry point. It
' reads the IsWrapped flag of the WordImagePosition and builds one of two trees: an inline drawing
' that flows with the text, or an anchored drawing placed at an offset from its column and
' paragraph with square text wrapping. Width and height are converted to EMU once, in the
' constructor. Both paths reuse those values for the drawing extent and the picture transform, so
' the two always match. The relationship id must already name an image part in the package,
' because the picture only refers to that part through the blip's Embed attribute.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports D = DocumentFormat.OpenXml.Drawing
Imports PIC = DocumentFormat.OpenXml.Drawing.Pictures
Imports WORD = DocumentFormat.OpenXml.Wordprocessing
Imports OFFICE2010 = DocumentFormat.OpenXml.Office2010

Public Class WordImage
    ''' <summary>
    ''' Written into Blip.Embed, which links this drawing to its image part.
    ''' </summary>
    Private _relationshipID As String
    Private _imageName As String
    ''' <summary>
    ''' Width and height are held in EMU rather than centimetres, converted through
    ''' UnitConverter.CMToEMU when the object is constructed.
    ''' </summary>
    Private _width As Long
    Private _height As Long
    ''' <summary>
    ''' Only the reference is stored, and it is read each time CreateOpenXMLImage runs. Changes made
    ''' to this WordImagePosition after construction therefore change the drawing produced.
    ''' </summary>
    Private _positionInfo As WordImagePosition

    ''' <summary>
    ''' No argument is validated here. If positionInfo is Nothing, the NullReferenceException
    ''' surfaces later, when CreateOpenXMLImage reads IsWrapped. Zero or negative sizes are
    ''' converted and passed through unchanged.
    ''' </summary>
    Sub New(relationshipID As String, imageName As String, widthInCM As Decimal,
                heightInCM As Decimal, positionInfo As WordImagePosition)
        _relationshipID = relationshipID
        _imageName = imageName
        _width = UnitConverter.CMToEMU(widthInCM)
        _height = UnitConverter.CMToEMU(heightInCM)
        _positionInfo = positionInfo
    End Sub

    ''' <summary>
    ''' Each call builds a new, independent element tree. An Open XML element can have only one
    ''' parent, so each result can be placed in exactly one location in the document.
    ''' </summary>
    Public Function CreateOpenXMLImage() As WORD.Drawing
        Dim result As WORD.Drawing
        If _positionInfo.IsWrapped Then
            result = CreateWrappedImage()
        Else
            result = CreateNonWrappedImage()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds the whole inline tree in a single nested constructor expression, in which argument
    ''' order is the serialized child order. All wrap distances and effect extents are zero. The
    ''' blip is marked with Print compression, and its extension entry carries the URI but no child
    ''' element, unlike the wrapped path.
    ''' </summary>
    Private Function CreateNonWrappedImage() As WORD.Drawing
        Return New WORD.Drawing(New OpenXmlElement() {
                                New DW.Inline(
                                        New DW.Extent() With {.Cx = _width, .Cy = _height},
                                        New DW.EffectExtent() With {
                                            .LeftEdge = 0L,
                                            .TopEdge = 0L,
                                            .RightEdge = 0L,
                                            .BottomEdge = 0L
                                            },
                                        New DW.DocProperties() With {
                                            .Id = 1UI,
                                            .Name = _imageName},
                                        New DW.NonVisualGraphicFrameDrawingProperties(
                                            New GraphicFrameLocks() With {.NoChangeAspect = True}),
                                        New Graphic(
                                            New GraphicData(
                                                New PIC.Picture(
                                                    New PIC.NonVisualPictureProperties(
                                                        New PIC.NonVisualDrawingProperties() With {
                                                            .Id = 0UI,
                                                            .Name = _imageName},
                                                        New PIC.NonVisualPictureDrawingProperties()
                                                        ),
                                                    New PIC.BlipFill(
                                                        New Blip(
                                                            New BlipExtensionList(
                                                                New BlipExtension() With {
                                                                    .Uri = "{28A0092B-C50C-407E-A947-70E740481C1C}"}
                                                                )
                                                            ) With {.Embed = _relationshipID, .CompressionState = BlipCompressionValues.Print},
                                                        New Stretch(
                                                            New FillRectangle())),
                                                    New PIC.ShapeProperties(
                                                        New Transform2D(
                                                            New Offset() With {
                                                                .X = 0L,
                                                                .Y = 0L},
                                                            New Extents() With {
                                                                .Cx = _width,
                                                                .Cy = _height}),
                                                        New PresetGeometry(
                                                            New AdjustValueList()) With {.Preset = ShapeTypeValues.Rectangle}
                                                        )
                                                    )
                                                ) With {.Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture"}
                                            )
                                        ) With {
                                .DistanceFromTop = 0UI,
                                .DistanceFromBottom = 0UI,
                                .DistanceFromLeft = 0UI,
                                .DistanceFromRight = 0UI
        }})
    End Function

    ''' <summary>
    ''' Builds the anchored tree piece by piece and assembles it bottom-up: picture parts into the
    ''' picture, the picture into graphic data and graphic, and finally everything into the anchor.
    ''' The attribute values on the anchor are fixed literals, so every wrapped image gets the same
    ''' spacing, z-order value and ids.
    ''' </summary>
    Private Function CreateWrappedImage() As WORD.Drawing
        Dim drawing = New WORD.Drawing()
        ' Create the Drawing.
        Dim anchor =
             New DW.Anchor() With {
                .DistanceFromTop = 0UI,
                .DistanceFromBottom = 0UI,
                .DistanceFromLeft = 114300UI,
                .DistanceFromRight = 114300UI,
                .SimplePos = False,
                .RelativeHeight = 251658240UI,
                .BehindDoc = False,
                .Locked = False,
                .LayoutInCell = True,
                .AllowOverlap = True,
                .EditId = "67522DA1",
                .AnchorId = "1045F845"
             }

        ' SimplePos is False on the anchor, so this element is present only to satisfy the schema;
        ' the positionH and positionV offsets below set the actual placement.
        Dim simplePosition =
            New DW.SimplePosition With {.X = 0L, .Y = 0L}

        ' PositionOffset stores its value as text, so the EMU Long is written with ToString. The
        ' offset is measured from the column, for example an XinCM of 0 yields the text "0".
        Dim horizontalPosition =
             New DW.HorizontalPosition(
                 New DW.PositionOffset() With {
                    .Text = _positionInfo.XinEMU.ToString()
                 }) With {.RelativeFrom = DW.HorizontalRelativePositionValues.Column}

        ' The vertical offset is measured from the paragraph that holds the anchor, so the image
        ' moves along with that paragraph.
        Dim verticalPosition =
            New DW.VerticalPosition(
                    New DW.PositionOffset() With {.Text = _positionInfo.YinEMU.ToString()}
                                    ) With {.RelativeFrom = DW.VerticalRelativePositionValues.Paragraph}


        Dim extent =
        New DW.Extent() With {
             .Cx = _width,
             .Cy = _height
        }

        ' The right and bottom effect extents are non-zero here, while the inline path uses zero
        ' on every edge.
        Dim effectExtent =
            New DW.EffectExtent() With {
                .LeftEdge = 0L,
                .TopEdge = 0L,
                .RightEdge = 9525L,
                .BottomEdge = 9525L
              }

        ' Square wrapping with BothSides lets text flow on both the left and the right of the
        ' image.
        Dim wrapSquare =
            New DW.WrapSquare() With {.WrapText = DW.WrapTextValues.BothSides}

        Dim docProperties =
            New DW.DocProperties() With {
               .Id = 1UI,
               .Name = _imageName
            }

        Dim frameProperties = New DW.NonVisualGraphicFrameDrawingProperties()

        Dim frameLocks = New D.GraphicFrameLocks() With {.NoChangeAspect = True}

        ' Declares the DrawingML "a" prefix directly on this element so that it serializes with
        ' that prefix. The same declaration is repeated on the graphic element below.
        frameLocks.AddNamespaceDeclaration("a", "http://schemas.openxmlformats.org/drawingml/2006/main")

        frameProperties.Append(frameLocks)

        Dim graphic = New D.Graphic()

        graphic.AddNamespaceDeclaration("a", "http://schemas.openxmlformats.org/drawingml/2006/main")

        Dim graphicData =
            New D.GraphicData() With {.Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture"}

        Dim picture = New PIC.Picture()

        ' Declares the "pic" prefix on the picture element itself.
        picture.AddNamespaceDeclaration("pic", "http://schemas.openxmlformats.org/drawingml/2006/picture")

        Dim pictureProperties = New PIC.NonVisualPictureProperties()


        Dim drawingProperties =
             New PIC.NonVisualDrawingProperties() With {
                .Id = 0UI,
                 .Name = _imageName}

        Dim pictureDrawingProperties = New PIC.NonVisualPictureDrawingProperties()

        ' The picture's non-visual properties must hold the drawing properties before the picture
        ' drawing properties, so the order of these two Append calls matters.
        pictureProperties.Append(drawingProperties)

        pictureProperties.Append(pictureDrawingProperties)

        Dim blipFill = New PIC.BlipFill()

        Dim blip = New D.Blip() With {.Embed = _relationshipID}

        Dim blipExtensions = New D.BlipExtensionList()

        Dim blipExtension =
            New D.BlipExtension() With {.Uri = "{28A0092B-C50C-407E-A947-70E740481C1C}"}

        Dim useLocalDpi =
            New OFFICE2010.Drawing.UseLocalDpi() With {.Val = False}

        useLocalDpi.AddNamespaceDeclaration("a14", "http://schemas.microsoft.com/office/drawing/2010/main")

        blipExtension.Append(useLocalDpi)

        blipExtensions.Append(blipExtension)

        blip.Append(blipExtensions)

        Dim stretch = New D.Stretch()

        Dim fillRectangle = New D.FillRectangle()

        stretch.Append(fillRectangle)

        ' BlipFill expects the blip before the stretch fill mode, so these two appends must stay
        ' in this order.
        blipFill.Append(blip)

        blipFill.Append(stretch)

        Dim shapeProperties = New PIC.ShapeProperties()

        Dim transform = New D.Transform2D()

        Dim offset =
             New D.Offset() With {.X = 0L, .Y = 0L}

        Dim extents =
             New D.Extents() With {.Cx = _width, .Cy = _height}

        ' Offset must precede extents inside the transform.
        transform.Append(offset)

        transform.Append(extents)

        ' A plain rectangle with an empty adjust value list, matching the geometry used on the
        ' inline path.
        Dim presetGeometry = New D.PresetGeometry() With {.Preset = D.ShapeTypeValues.Rectangle}

        Dim adjustValues = New D.AdjustValueList()

        presetGeometry.Append(adjustValues)

        ' Shape properties take the transform before the geometry.
        shapeProperties.Append(transform)

        shapeProperties.Append(presetGeometry)

        ' The picture's children follow a fixed order: non-visual properties, then the blip fill,
        ' then the shape properties.
        picture.Append(pictureProperties)

        picture.Append(blipFill)

        picture.Append(shapeProperties)

        graphicData.Append(picture)

        graphic.Append(graphicData)

        Dim relativeWidth =
            New OFFICE2010.Word.Drawing.RelativeWidth() With {.ObjectId = OFFICE2010.Word.Drawing.SizeRelativeHorizontallyValues.Page}

        Dim percentageWidth =
            New OFFICE2010.Word.Drawing.PercentageWidth() With {.Text = "0"}

        relativeWidth.Append(percentageWidth)

        Dim relativeHeight =
            New OFFICE2010.Word.Drawing.RelativeHeight() With {.RelativeFrom = OFFICE2010.Word.Drawing.SizeRelativeVerticallyValues.Page}

        Dim percentageHeight =
             New OFFICE2010.Word.Drawing.PercentageHeight() With {.Text = "0"}

        relativeHeight.Append(percentageHeight)

        ' wp:anchor is a schema sequence: simplePos, positionH, positionV, extent,
        ' effectExtent, wrap, docPr, cNvGraphicFramePr, then graphic. Appending in another order yields a
        ' document Word may refuse to open.
        anchor.Append(simplePosition)

        anchor.Append(horizontalPosition)

        anchor.Append(verticalPosition)

        anchor.Append(extent)

        anchor.Append(effectExtent)

        anchor.Append(wrapSquare)

        anchor.Append(docProperties)

        anchor.Append(frameProperties)

        anchor.Append(graphic)


        ' The anchor becomes the only child of the returned Drawing.
        drawing.Append(anchor)
        Return drawing
    End Function

End Class
