' Drives a dockable form that places and edits a text mark on a sheet metal face in Inventor,
' either in an open part or in a part picked through an assembly. Load applies the theme and
' stored settings. Shown calls loadEntities, which either picks a face and draws a preview label
' or reads an existing tagged mark back into the controls. OK turns the preview into a sketch text
' box and MarkFeature. The change handlers edit the live text box or mark style directly. Most
' methods share the fields PartDoc, oDef, oFace, pointOnFace, CurrentTextBox and mark_feature, so
' they depend on loadEntities or CreateMarkFeature having filled them first.
Imports Inventor
Imports System.Text.RegularExpressions
Imports System.Globalization

''' <summary>
''' Form class whose state is held in fields and properties the host must set before showing it:
''' InventorApp, LicenseInfo, CommonFilesPath and DockWin.
''' </summary>
Public Class frmMark

    ''' <summary>
    ''' Document that was active for editing when the form loaded; it may be a part or an assembly,
    ''' and every model update is requested on it.
    ''' </summary>
    Private oDoc As Document
    ''' <summary>
    ''' Definition of the part that carries the mark; in the assembly case it belongs to the
    ''' referenced part, or to its factory document.
    ''' </summary>
    Private oDef As ComponentDefinition = Nothing

    Dim mySettings As New Config
    Dim myIcons As New Icons
    Dim CI As New frmColor
    Dim h As New Helpers

    Dim markText As String
    ''' <summary>
    ''' Text height in centimetres, taken from the size combo's millimetre value divided by 10, so
    ''' "5 mm" gives 0.5.
    ''' </summary>
    Dim textHeight As Double = 0.5
    Dim invDesignInfo As Inventor.PropertySet = Nothing
    ''' <summary>
    ''' Writable copy of the current culture; the size parsing below calls TryParse without a
    ''' culture, so it uses the thread culture.
    ''' </summary>
    Dim culture As CultureInfo = CultureInfo.CurrentCulture.Clone()
    ''' <summary>
    ''' Picked point that CreateMarkFeature uses to place the text; in the assembly case it is moved
    ''' into part space by the inverse occurrence transform.
    ''' </summary>
    Private pointOnFace As Inventor.Point = Nothing
    Private oControlDef As ControlDefinition
    ''' <summary>
    ''' Occurrence of the picked face when working in an assembly; it stays Nothing for a part
    ''' document.
    ''' </summary>
    Private oOccurrence As ComponentOccurrence
    ''' <summary>
    ''' Preview label drawn before OK is pressed; OK, the select toggle and saveBeforeClose each
    ''' delete it.
    ''' </summary>
    Dim oLabel As New LabelGraphics

#Region "Properties"
    Public Property InventorApp As Inventor.Application

    Public Property AssemblyFolder As String
    Public Property LicenseInfo As String

    Friend Property CommonFilesPath As String

    ''' <summary>
    ''' Dock window that hosts this form; Close only hides it.
    ''' </summary>
    Friend Property DockWin As DockableWindow
    Public Property HasLicense As Boolean

    Public Property CurrentTextBox As Inventor.TextBox
    Public Property PartDoc As Inventor.PartDocument

    Public Property oFace As Face
    Public Property mark_feature As Inventor.MarkFeature

#End Region


    ''' <summary>
    ''' Order matters here: the settings are read before any control takes its stored value, and the
    ''' icons are read only when the common files folder exists, because otherwise myIcons stays
    ''' unfilled.
    ''' </summary>
    Private Sub frmMark_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        DarkTheme()
        oDoc = InventorApp.ActiveEditDocument

        mySettings.ReadMySettings()

        myIcons.CommonFilesPath = CommonFilesPath
        If System.IO.Directory.Exists(CommonFilesPath) Then myIcons.ReadMyImages()

        ' Must run before loadEntities, because a new mark is only picked when HasLicense is True.
        CheckLicense()

        NUDfirstChars.Value = mySettings.RemoveFirstChars
        NUDlastChars.Value = mySettings.RemoveLastChars


        ' A stored value of 1, 2 or 3 picks left, centre or right; any other value leaves all
        ' three unchecked.
        Select Case mySettings.MarkTextPosition
            Case 1
                rbnLeft.Checked = True
            Case 2
                rbnMid.Checked = True
            Case 3
                rbnRight.Checked = True
        End Select

        ' MyBase is used because this class declares its own CreateGraphics, which hides the base
        ' Control method.
        rbnLeft.Image = RenderBitmapForDpi(myIcons.TextAlignLeft, CInt(MyBase.CreateGraphics().DpiX))
        rbnMid.BackgroundImageLayout = ImageLayout.Zoom
        rbnMid.BackgroundImage = myIcons.TextAlignCenter
        rbnRight.BackgroundImageLayout = ImageLayout.Zoom
        rbnRight.BackgroundImage = myIcons.TextAlignRight

        btnUpdateText.BackgroundImageLayout = ImageLayout.Zoom
        btnUpdateText.BackgroundImage = myIcons.UpdateText
        btnRotate.BackgroundImageLayout = ImageLayout.Zoom
        btnRotate.BackgroundImage = myIcons.Rotate
        btnDelete.BackgroundImageLayout = ImageLayout.Zoom
        btnDelete.BackgroundImage = RenderBitmapForDpi(myIcons.Delete, CInt(MyBase.CreateGraphics().DpiX))
        chkSelect.BackgroundImageLayout = ImageLayout.Zoom
        chkSelect.BackgroundImage = myIcons.Selection

        'Fill Combo-Textsize
        Dim fontValues As New List(Of Integer)

        ' Stored sizes are a comma list such as "10,5,3". Each item becomes an Integer, so the
        ' sort is numeric (3, 5, 10) rather than textual, and the combo shows "3 mm", "5 mm" and
        ' "10 mm".
        Dim itemList() = mySettings.MarkFontSizes.Split(",")
        For Each item In itemList
            fontValues.Add(item)
        Next

        fontValues.Sort()
        For Each value As Integer In fontValues
            cboSize.Items.Add($"{value} mm")
        Next
        ' The stored size is matched as the full combo text, for example "5 mm"; a value that is
        ' not among the items leaves the combo without a selection.
        If String.IsNullOrEmpty(mySettings.MarkFontSize) Then
            cboSize.SelectedIndex = 0
        Else
            cboSize.SelectedItem = mySettings.MarkFontSize
        End If

        cboProperty.Items.AddRange(Me.FillCombo().ToArray)

        cboProperty.SelectedItem = mySettings.MarkProperty

        txtMarkLayerName.Text = mySettings.MarkLayerName
        ' Turns the stored colour index into RGB through CI's fields, so the colour button shows
        ' the layer colour.
        CI._index = mySettings.AcadColor
        CI.getColorIndex()
        btnColor.BackColor = Drawing.Color.FromArgb(CI._red, CI._green, CI._blue)

        chkAside.Checked = mySettings.AsideCheck

        cboFont.Items.Add("monotxt")
        cboFont.Items.Add("romanc")
        cboFont.Items.Add("dim")
        ' Three stroke fonts are offered; ReadMarkFeature adds any other font found on an existing
        ' style.
        cboFont.SelectedItem = mySettings.MarkFont

        oLabel._invApp = InventorApp

        ' Only this handler is attached at load; the rest wait until Shown.
        AddHandler chkSelect.CheckedChanged, AddressOf buttons2


    End Sub

    ''' <summary>
    ''' loadEntities runs before the handlers are attached, so filling the combos and radio buttons
    ''' from an existing mark does not write back into the model.
    ''' </summary>
    Private Sub frmMark_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        loadEntities()

        AddHandler cboSize.SelectedIndexChanged, AddressOf updateSize
        AddHandler rbnLeft.CheckedChanged, AddressOf textPosition
        AddHandler rbnMid.CheckedChanged, AddressOf textPosition
        AddHandler rbnRight.CheckedChanged, AddressOf textPosition
        AddHandler TextBox1.TextChanged, AddressOf modifyText
        AddHandler cboProperty.SelectedIndexChanged, AddressOf updateProperty
        AddHandler cboFont.SelectedIndexChanged, AddressOf updateFont
        AddHandler txtMarkLayerName.TextChanged, AddressOf modifyLayerName

    End Sub

    ''' <summary>
    ''' Reads the current size into textHeight, then branches on document type. In both branches it
    ''' either starts a new mark, when no tagged MarkFeature exists and a license is present, or
    ''' loads the tagged mark into the controls. It ends by showing the chosen property's value in
    ''' the group caption.
    ''' </summary>
    Sub loadEntities()

        If Double.TryParse(cboSize.Text.Split(" ")(0), textHeight) Then
            textHeight /= 10
        End If

        'Selection
        Dim oSel As New Selector(InventorApp)
        Dim foundEntities As ObjectCollection = Nothing

        Select Case oDoc.DocumentType
            Case DocumentTypeEnum.kPartDocumentObject
                ' Any part whose subtype ID differs from this fixed ID is rejected with the
                ' no-sheet-metal message, and nothing further is set up.
                If Not oDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    MessageBox.Show("This is no sheet metal part!", "MineVo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If

                ' The select toggle stays off in a part; it is turned on again only when the
                ' A-side check cancels, or after Delete.
                chkSelect.Enabled = False

                PartDoc = oDoc
                oDef = PartDoc.ComponentDefinition

                foundEntities = MarkExists(PartDoc)
                ' MarkExists returns every object carrying the mark attribute, so a count above
                ' zero means the part already has a mark, and that mark is edited instead of a new
                ' one being created.
                If foundEntities.Count = 0 And HasLicense = True Then
                    oSel.Pick()
                    If oSel.SelectedObject Is Nothing Then Return

                    oFace = oSel.SelectedObject

                    If chkAside.Checked Then

                        ' IsOnAside uses three outcomes. False means pick again. True with oFace
                        ' still set means go on. True with oFace cleared means the user stopped,
                        ' which the Nothing check below catches.
                        While IsOnAside() = False
                            oSel.Pick()
                            If oSel.SelectedObject Is Nothing Then Return
                            oFace = oSel.SelectedObject
                        End While

                        If oFace Is Nothing Then
                            chkSelect.Enabled = True
                            Return
                        End If
                    End If

                    pointOnFace = oSel.ModelPosition
                    TextBox1.Text = getMarkText(PartDoc)

                    ' A preview label only; the real mark is not made until OK is pressed.
                    CreateGraphics(pointOnFace, Nothing)
                    btnOK.Enabled = True

                Else
                    ReadMarkFeature(foundEntities)
                End If

                btnDelete.Enabled = True

            Case DocumentTypeEnum.kAssemblyDocumentObject

                oSel.Pick()
                If oSel.SelectedObject Is Nothing Then Return
                ' A pick in an assembly yields a proxy face, and its occurrence leads to the part
                ' document that owns the geometry.
                Dim ob As FaceProxy = oSel.SelectedObject
                oOccurrence = ob.ContainingOccurrence
                PartDoc = oOccurrence.ReferencedDocumentDescriptor.ReferencedDocument

                If Not PartDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                    MessageBox.Show("This is no sheet metal part!", "MineVo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If

                ' A model state member cannot be edited directly, so the work moves to its factory
                ' document.
                If PartDoc.ComponentDefinition.IsModelStateMember Then PartDoc = PartDoc.ComponentDefinition.FactoryDocument

                TextBox1.Text = getMarkText(PartDoc)

                oDef = PartDoc.ComponentDefinition

                ' The assembly-space coordinates are copied now, because pointOnFace is later
                ' transformed in place into part space while the preview label still needs the
                ' assembly position.
                pointOnFace = oSel.ModelPosition
                Dim pointX As Double = pointOnFace.X
                Dim pointY As Double = pointOnFace.Y
                Dim pointZ As Double = pointOnFace.Z

                Dim _proxy As Face = ob

                ' Under a body override, the proxy's native face is not the part's own face, so
                ' the source face is fetched instead.
                If oOccurrence.HasBodyOverride Then
                    oFace = ob.NativeObject.GetSourceFace(True)
                Else
                    oFace = ob.NativeObject
                End If

                foundEntities = MarkExists(PartDoc)
                If foundEntities.Count = 0 And HasLicense = True Then

                    If chkAside.Checked Then

                        ' For a factory document IsOnAsideFactory does its own inverse transform
                        ' and finds the A-side face by point. For an ordinary part IsOnAside
                        ' compares face objects directly, and the point is transformed only after
                        ' the loop.
                        If PartDoc.ComponentDefinition.IsModelStateFactory Then
                            While IsOnAsideFactory() = False
                                oSel.Pick()
                                If oSel.SelectedObject Is Nothing Then Return
                                ob = oSel.SelectedObject
                                oOccurrence = ob.ContainingOccurrence
                                If oOccurrence.HasBodyOverride Then
                                    oFace = ob.NativeObject.GetSourceFace(True)
                                Else
                                    oFace = ob.NativeObject
                                End If
                                ' The point is re-read after each new pick because
                                ' IsOnAsideFactory transforms it in place; this keeps every
                                ' transform working on a fresh assembly-space point.
                                pointOnFace = oSel.ModelPosition
                            End While

                            If oFace Is Nothing Then Return
                        Else
                            While IsOnAside() = False
                                oSel.Pick()
                                If oSel.SelectedObject Is Nothing Then Return
                                ob = oSel.SelectedObject
                                oOccurrence = ob.ContainingOccurrence
                                If oOccurrence.HasBodyOverride Then
                                    oFace = ob.NativeObject.GetSourceFace(True)
                                Else
                                    oFace = ob.NativeObject
                                End If
                            End While


                            If oFace Is Nothing Then
                                Return
                            Else

                                pointOnFace = oSel.ModelPosition

                                ' Inverting the occurrence transform moves the picked point from
                                ' assembly space into the part's own coordinates, where the sketch
                                ' is made.
                                If oOccurrence IsNot Nothing Then
                                    Dim _matrix As Matrix = oOccurrence.Transformation
                                    _matrix.Invert()
                                    pointOnFace.TransformBy(_matrix)
                                End If

                            End If
                        End If

                    Else
                        If oOccurrence IsNot Nothing Then
                            Dim _matrix As Matrix = oOccurrence.Transformation
                            _matrix.Invert()
                            pointOnFace.TransformBy(_matrix)
                        End If
                    End If

                    ' The face is resolved again from the last pick, so oFace refers to the native
                    ' or source face of that pick whatever the A-side loop left there.
                    If oOccurrence.HasBodyOverride Then
                        oFace = ob.NativeObject.GetSourceFace(True)
                    Else
                        oFace = ob.NativeObject
                    End If

                    Dim _point As Inventor.Point = Me.InventorApp.TransientGeometry.CreatePoint(pointX, pointY, pointZ)

                    ' The preview gets the assembly point and the proxy face. CreateGraphics uses
                    ' them only for a factory document; otherwise it takes oFace and pointOnFace.
                    CreateGraphics(_point, _proxy)

                    btnOK.Enabled = True
                    If oDoc.RequiresUpdate Then oDoc.Update2(True)

                Else
                    ReadMarkFeature(foundEntities)
                End If

                btnDelete.Enabled = True

            Case Else
                Return

        End Select

        btnRotate.Enabled = True

        ' The caption shows the value the mark text will use; for iProperties the set index comes
        ' from h.Propcode after h.strProp is set and h.FindPropcode is called.
        Select Case cboProperty.SelectedItem
            Case "File Name"
                grpProperty.Text = $"[{System.IO.Path.GetFileNameWithoutExtension(PartDoc.FullFileName)}]"
            Case "Material"
                grpProperty.Text = "[" & oDef.Material.Name & "]"
            Case Else

                h.strProp = cboProperty.SelectedItem
                h.FindPropcode()

                grpProperty.Text = "[" & PartDoc.PropertySets.Item(h.Propcode).Item(cboProperty.SelectedItem).Value & "]"

        End Select

    End Sub

    ''' <summary>
    ''' Runs only under the theme named "DarkTheme" and recolours top-level controls by type, along
    ''' with some of their children.
    ''' </summary>
    Public Sub DarkTheme()

        If InventorApp.ThemeManager.ActiveTheme.Name = "DarkTheme" Then
            Me.BackColor = Drawing.Color.FromArgb(59, 68, 83)

            For Each control As Control In Me.Controls
                Dim drak As Boolean = True

                ' drak is always True, so this acts as Select Case True: the first Case whose
                ' TypeOf test holds is the one that runs for this control.
                Select Case drak
                    Case TypeOf control Is GroupBox
                        CType(control, GroupBox).ForeColor = Drawing.Color.White

                        For Each ctrl As Control In control.Controls
                            If TypeOf ctrl Is Label Then
                                CType(ctrl, Label).ForeColor = Drawing.Color.White
                            ElseIf TypeOf ctrl Is Button Then
                                With CType(ctrl, Button)
                                    .ForeColor = Drawing.Color.White
                                    .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                End With
                            ElseIf TypeOf ctrl Is RadioButton Then
                                With CType(ctrl, RadioButton)
                                    .ForeColor = Drawing.Color.White
                                    .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                End With
                            ElseIf TypeOf ctrl Is TableLayoutPanel Then
                                For Each ctrl2 As Control In ctrl.Controls
                                    If TypeOf ctrl2 Is RadioButton Then
                                        With CType(ctrl2, RadioButton)
                                            .ForeColor = Drawing.Color.White
                                            .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                        End With
                                    End If
                                Next
                            ElseIf TypeOf ctrl Is GroupBox Then
                                CType(ctrl, GroupBox).ForeColor = Drawing.Color.White
                            End If
                        Next
                    Case TypeOf control Is Button
                        With CType(control, Button)
                            .ForeColor = Drawing.Color.White
                            .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                        End With

                    Case TypeOf control Is TabControl
                        For Each ctrl As Control In control.Controls
                            If TypeOf ctrl Is Panel Then
                                CType(ctrl, Panel).BackColor = Drawing.Color.FromArgb(59, 68, 83)

                                ' Inside a tab page, only the grandchildren are recoloured, and
                                ' only labels and buttons among them.
                                For Each c As Control In ctrl.Controls
                                    For Each cc As Control In c.Controls
                                        If TypeOf cc Is Label Then
                                            CType(cc, Label).ForeColor = Drawing.Color.White
                                        ElseIf TypeOf cc Is Button Then
                                            With CType(cc, Button)
                                                .ForeColor = Drawing.Color.White
                                                .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                            End With
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    Case TypeOf control Is TableLayoutPanel
                        For Each ctrl As Control In control.Controls
                            If TypeOf ctrl Is Button Then
                                With CType(ctrl, Button)
                                    .ForeColor = Drawing.Color.White
                                    .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                End With
                            ElseIf TypeOf ctrl Is CheckBox Then
                                With CType(ctrl, CheckBox)
                                    .ForeColor = Drawing.Color.White
                                    .BackColor = Drawing.Color.FromArgb(59, 68, 83)
                                End With
                            End If
                        Next
                    Case TypeOf control Is LinkLabel
                        CType(control, LinkLabel).LinkColor = Drawing.Color.LightGray
                End Select
            Next


        End If
    End Sub

    ''' <summary>
    ''' Builds a unit normal at the centre of the face's parameter range and hands it, with the
    ''' point and TextBox1's text, to the preview label.
    ''' </summary>
    Public Sub CreateGraphics(pnt As Inventor.Point, fc As Face)

        Dim normal() As Double = {0, 0, 0, 0}
        Dim point() As Double = {0, 0, 0, 0}
        Dim v() As Double = {0, 0, 0, 0}

        ' Only an assembly whose part is a model state factory draws the label in the assembly
        ' with the caller's proxy face and point. Every other case overrides both with the
        ' part-space oFace and pointOnFace and draws in the part.
        If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject And PartDoc.ComponentDefinition.IsModelStateFactory = True Then

            oLabel.Document = oDoc

        Else

            fc = oFace
            pnt = pointOnFace

            oLabel.Document = PartDoc

        End If

        Dim prb As Box2d = fc.Evaluator.ParamRangeRect

        ' Midpoint of the parameter box; for u from 1 to 5 this gives 3. The normal is sampled
        ' there, not at the picked point.
        point(0) = ((prb.MaxPoint.X - prb.MinPoint.X) / 2) + prb.MinPoint.X
        point(1) = ((prb.MaxPoint.Y - prb.MinPoint.Y) / 2) + prb.MinPoint.Y

        fc.Evaluator.GetPointAtParam(point, v)
        fc.Evaluator.GetNormalAtPoint(v, normal)


        Dim uv As UnitVector = Me.InventorApp.TransientGeometry.CreateUnitVector(normal(0), normal(1), normal(2))
        oLabel.labelName = TextBox1.Text
        oLabel.CreateLabel(pnt, uv)
    End Sub

    ''' <summary>
    ''' Creates the mark in four steps: a sketch on the face, a fitted text box holding the size
    ''' override and the chosen alignment, a mark style under a fixed name, and a MarkFeature tagged
    ''' with an attribute so that MarkExists can find it later.
    ''' </summary>
    Private Sub CreateMarkFeature(face As Face, pointOnFace As Inventor.Point, markText As String, textHeight As Double)

        ' With no mark styles the style lookup below has nothing to copy from, so the method stops
        ' after telling the user.
        If PartDoc.MarkStyles.Count = 0 Then
            MessageBox.Show("The style data, Mark.xml, is missing. Copy the file from" & vbCrLf &
                            "the installed Design Data folder to the current" & vbCrLf &
                            "Design Data folder. Then restart Inventor.", "MineVo", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' An empty text would give an empty mark, so the document's display name is used in its
        ' place.
        If markText = "" Then markText = oDoc.DisplayName

        'MModelstate
        Dim oMS As ModelStates = PartDoc.ComponentDefinition.ModelStates
        Dim bE As Boolean = False

        ' For a factory the face came from the picked member, so the matching face in the
        ' factory's definition is found. The body is matched by name and the face by a point that
        ' lies on it.
        If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject And PartDoc.ComponentDefinition.IsModelStateFactory = True Then

            Dim _fBody As SurfaceBody = face.CreatedByFeature.SurfaceBody

            Dim _tmpBody As SurfaceBody = Nothing

            ' If no name matches, the loop leaves the last body in _tmpBody.
            For Each _body As SurfaceBody In oDef.SurfaceBodies
                _tmpBody = _body
                If _body.Name = _fBody.Name Then Exit For
            Next

            For Each _face As Face In _tmpBody.Faces
                If _face.GetClosestPointTo(pointOnFace).IsEqualTo(pointOnFace) Then
                    face = _face
                    Exit For
                End If
            Next
            ' When edits apply to every member, the scope is narrowed to the active member for
            ' this edit; bE records that it must be set back at the end.
            If oMS.MemberEditScope = MemberEditScopeEnum.kEditAllMembers Then
                'setModelstate
                oMS.MemberEditScope = MemberEditScopeEnum.kEditActiveMember
                bE = True
            End If

        End If

        Dim oSketch As PlanarSketch = oDef.Sketches.Add(face)
        ' The part-space pick point is converted into the sketch's 2D space to anchor the text
        ' box.
        Dim oTextPoint As Point2d = oSketch.ModelToSketchSpace(pointOnFace)
        Dim ObjColl As ObjectCollection
        CurrentTextBox = oSketch.TextBoxes.AddFitted(oTextPoint, markText)

        ' The size goes into an inline override in centimetres, for example FontSize='0.5' for 5
        ' mm; readTextSize later reads it back from the first quoted value.
        Dim style As String = $"<StyleOverride FontSize='{textHeight}'>{markText}</StyleOverride>"
        Try
            ' If the override is refused, the exception is swallowed and the text keeps the
            ' default size from AddFitted.
            CurrentTextBox.FormattedText = style
        Catch ex As Exception
        End Try

        Select Case True
            Case rbnLeft.Checked
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextLeft
            Case rbnMid.Checked
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextCenter
            Case rbnRight.Checked
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextRight
        End Select

        CurrentTextBox.VerticalJustification = VerticalTextAlignmentEnum.kAlignTextMiddle
        ObjColl = InventorApp.TransientObjects.CreateObjectCollection
        ObjColl.Add(CurrentTextBox)

        Dim ms As MarkStyle = Nothing
        ' When no style has the fixed name, the For Each variable ends on the last style, which is
        ' why the name is checked again below; MarkStyles is not empty here because of the count
        ' check above.
        For Each ms In PartDoc.MarkStyles
            If ms.Name = "Eldevo Mark" Then
                Exit For
            End If
        Next

        Dim frontLayerName = Nothing
        Dim backLayerName = Nothing

        ' On first use the first style is copied under the fixed name, and its front and back
        ' layer names are kept to set on the copy.
        If Not ms.Name = "Eldevo Mark" Then 'Copy
            ms = PartDoc.MarkStyles.Item(1)
            frontLayerName = ms.BackLayerName
            backLayerName = ms.FrontLayerName

            ms.Copy("Eldevo Mark")

            ms = PartDoc.MarkStyles.Item("Eldevo Mark")
        End If

        CI._index = mySettings.AcadColor
        CI.getColorIndex()

        ' An empty layer box falls back to the name captured in backLayerName; if the style
        ' already existed, that variable is Nothing.
        If String.IsNullOrEmpty(txtMarkLayerName.Text) Then
            ms.FrontLayerName = backLayerName
        Else
            ms.FrontLayerName = txtMarkLayerName.Text
        End If

        If frontLayerName IsNot Nothing Then
            ms.BackLayerName = frontLayerName
        End If

        ' The colour object is fetched, changed and assigned back, because changing it alone does
        ' not change the style.
        Dim oColor As Inventor.Color = ms.FrontLayerColor
        oColor.SetColor(CI._red, CI._green, CI._blue)
        ms.FrontLayerColor = oColor

        ms.FrontLayerLineType = LineTypeEnum.kContinuousLineType
        ms.MarkDepthType = MarkTypeEnum.kRelativeMark
        ms.MarkTextType = MarkTextTypeEnum.kText

        ms.StrokesFontName = cboFont.SelectedItem

        Dim oMarkFeats As MarkFeatures = oDef.Features.MarkFeatures
        Dim oMarkDef As MarkDefinition = oMarkFeats.CreateMarkDefinition(ObjColl, ms)
        ' From major version 28 the mark is cut in the negative direction first.
        If InventorApp.SoftwareVersion.Major >= 28 Then oMarkDef.Direction = PartFeatureExtentDirectionEnum.kNegativeExtentDirection

        ' If the negative direction fails, the positive one is tried. Below version 28 a failure
        ' leaves the method with no feature and mark_feature unchanged.
        Try
            mark_feature = oMarkFeats.Add(oMarkDef)
        Catch ex As Exception
            If InventorApp.SoftwareVersion.Major >= 28 Then
                oMarkDef.Direction = PartFeatureExtentDirectionEnum.kPositiveExtentDirection
                mark_feature = oMarkFeats.Add(oMarkDef)
            Else
                Return
            End If
        End Try

        ' This attribute set and attribute name are exactly what MarkExists searches for; without
        ' them the mark would not be found again on the next load.
        Dim oAttSet As Inventor.AttributeSet = mark_feature.AttributeSets.Add("Eldevo14725", False)
        oAttSet.Add("EldevoMark", Inventor.ValueTypeEnum.kStringType, markText)

        TextBox1.Text = markText

        ' Restores the all-members edit scope that was narrowed above.
        If bE Then oMS.MemberEditScope = MemberEditScopeEnum.kEditAllMembers

    End Sub

    ''' <summary>
    ''' Finds each sketch whose dependent MarkFeature is in foundEntities, then loads that sketch's
    ''' first text box, the named style's layer, font and colour into the controls, and sets
    ''' CurrentTextBox and mark_feature for later edits.
    ''' </summary>
    Public Sub ReadMarkFeature(foundEntities As ObjectCollection)

        'Charge MarkFeature
        For Each _sketch As PlanarSketch In PartDoc.ComponentDefinition.Sketches

            For Each oDep In _sketch.Dependents

                If TypeOf oDep Is MarkFeature Then
                    For Each _mark As MarkFeature In foundEntities

                        If oDep Is _mark Then
                            mark_feature = _mark

                            For Each ob As Inventor.TextBox In _sketch.TextBoxes
                                CurrentTextBox = ob
                                TextBox1.Text = ob.Text

                                ' The override holds centimetres, and times 10 gives the combo's
                                ' millimetres. Either separator is read: '0.5' and '0,5' both
                                ' give "5 mm".
                                Dim value As Double
                                Dim tSize = readTextSize()
                                If Not tSize Is Nothing Then
                                    tSize = tSize.Replace(",", ".")
                                    If Double.TryParse(tSize, NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
                                        value = value * 10
                                        tSize = value.ToString & " mm"
                                    End If
                                Else
                                    ' If the formatted text has no quoted override, the style's
                                    ' own font size is used, times 10 and rounded to two decimals.
                                    value = CurrentTextBox.Style.FontSize
                                    value = value * 10
                                    value = Math.Round(value, 2)
                                    tSize = value.ToString & " mm"
                                End If

                                ' A size that is not among the items is added and selected, so the
                                ' combo always shows the mark's real size.
                                If Not cboSize.Items.Contains(tSize) Then
                                    cboSize.Items.Add(tSize)
                                    cboSize.SelectedIndex = cboSize.Items.Count - 1
                                Else
                                    cboSize.SelectedItem = tSize
                                End If

                                Select Case True
                                    Case CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextLeft
                                        rbnLeft.Checked = True
                                    Case CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextCenter
                                        rbnMid.Checked = True
                                    Case CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextRight
                                        rbnRight.Checked = True
                                End Select

                                ' Only the first text box of the sketch is read.
                                Exit For
                            Next

                            ' The named style may be missing, in which case Item throws; the catch
                            ' leaves ms Nothing and the layer, font and colour controls keep their
                            ' values.
                            Dim ms As Inventor.MarkStyle = Nothing
                            Try
                                ms = PartDoc.MarkStyles.Item("Eldevo Mark")
                            Catch ex As Exception
                            End Try

                            If Not ms Is Nothing Then
                                txtMarkLayerName.Text = ms.FrontLayerName

                                If Not cboFont.Items.Contains(ms.StrokesFontName) Then cboFont.Items.Add(ms.StrokesFontName)
                                cboFont.SelectedItem = ms.StrokesFontName

                                Dim c As Inventor.Color = ms.FrontLayerColor
                                btnColor.BackColor = Drawing.Color.FromArgb(c.Red, c.Green, c.Blue)
                            End If

                        End If
                    Next
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Collects every object in the part tagged with the attribute that CreateMarkFeature writes;
    ''' an empty collection means no mark exists.
    ''' </summary>
    Public Function MarkExists(pdoc As PartDocument) As ObjectCollection
        'MarkFeature?
        Dim attMgr As AttributeManager = pdoc.AttributeManager
        Return attMgr.FindObjects("Eldevo14725", "EldevoMark")

    End Function

    ''' <summary>
    ''' Decides whether oFace may take the mark, using three outcomes. True means accept, or stop if
    ''' oFace has been set to Nothing. False means ask for another pick. Only the first A-side
    ''' definition is checked, by comparing face objects.
    ''' </summary>
    Public Function IsOnAside() As Boolean

        Dim _sd As SheetMetalComponentDefinition = PartDoc.ComponentDefinition
        Dim _as As ASideDefinition
        Dim dr As DialogResult = DialogResult.None

        If _sd.ASideDefinitions.Count = 0 Then

            dr = MessageBox.Show("This part has no A-Side!" & vbCrLf &
                                 "Would you like to place the mark?",
                                 "MineVo", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            ' With no A-side, Yes accepts the face, and No clears oFace so the caller stops.
            If dr = DialogResult.Yes Then

                Return True

            Else

                oFace = Nothing
                Return True

            End If

        Else
            _as = _sd.ASideDefinitions.Item(1)

            For Each _f As Face In _as.Faces

                If _f Is oFace Then Return True
            Next
        End If


        ' Reached when the face is not on the A-side: Yes accepts it, No asks for a new pick, and
        ' Cancel clears oFace.
        dr = MessageBox.Show("This side is not the A-Side!" & vbCrLf &
                             "Would you like to place the mark?",
                             "MineVo", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

        If dr = DialogResult.Yes Then
            Return True

        ElseIf dr = DialogResult.No Then

            Return False

        Else
            oFace = Nothing
            Return True

        End If

    End Function

    ''' <summary>
    ''' Factory variant of IsOnAside with the same three outcomes. The picked face belongs to a
    ''' member, so it is matched by point: the assembly point is moved into part space, and a
    ''' factory A-side face counts as a match when its closest point to that point is the point
    ''' itself.
    ''' </summary>
    Public Function IsOnAsideFactory() As Boolean
        Dim _sd As SheetMetalComponentDefinition = PartDoc.ComponentDefinition
        Dim _as As ASideDefinition
        Dim dr As DialogResult = DialogResult.None

        If _sd.ASideDefinitions.Count = 0 Then

            dr = MessageBox.Show("This part has no A-Side!" & vbCrLf &
                                 "Would you like to place the mark?",
                                 "MineVo", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            If dr = DialogResult.Yes Then

                ' The point is moved into part space on this path too, so CreateMarkFeature
                ' receives part coordinates whether or not the part has an A-side.
                If oOccurrence IsNot Nothing Then
                    Dim _matrix As Matrix = oOccurrence.Transformation
                    _matrix.Invert()
                    pointOnFace.TransformBy(_matrix)
                End If

                Return True

            Else

                oFace = Nothing
                Return True

            End If

        Else
            _as = _sd.ASideDefinitions.Item(1)

            If oOccurrence IsNot Nothing Then
                Dim _matrix As Matrix = oOccurrence.Transformation
                _matrix.Invert()
                pointOnFace.TransformBy(_matrix)
            End If

            For Each _f As Face In _as.Faces

                If _f.GetClosestPointTo(pointOnFace).IsEqualTo(pointOnFace) Then
                    ' The factory's own face replaces the picked one, so the sketch is made on
                    ' geometry of the document being edited.
                    oFace = _f
                    Return True
                End If
            Next
        End If


        dr = MessageBox.Show("This side is not the A-Side!" & vbCrLf &
                             "Would you like to place the mark?",
                             "MineVo", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

        If dr = DialogResult.Yes Then
            Return True

        ElseIf dr = DialogResult.No Then

            Return False

        Else
            oFace = Nothing
            Return True

        End If

    End Function

    ''' <summary>
    ''' Reads the chosen source text, then trims it: first the stated number of leading characters,
    ''' then trailing ones. For "AB-1234" with 2 and 1 this gives "-123". A count longer than the
    ''' text returns the text as it stands at that step, so for "AB" with 3 the result is "AB". The
    ''' result is also stored in the markText field.
    ''' </summary>
    Public Function getMarkText(PD As PartDocument) As String
        Dim posR, posL As Integer

        Select Case cboProperty.SelectedItem
            Case "File Name"
                markText = System.IO.Path.GetFileNameWithoutExtension(PD.FullFileName)
            Case "Material"
                ' Material is read from oDef, which must already be set by loadEntities.
                markText = oDef.Material.Name
            Case Else
                h.strProp = cboProperty.SelectedItem
                h.FindPropcode()

                markText = PD.PropertySets.Item(h.Propcode).Item(cboProperty.SelectedItem).Value
        End Select

        posR = Convert.ToInt32(NUDfirstChars.Value)
        If posR > markText.Count Then Return markText
        markText = markText.Substring(posR)

        posL = Convert.ToInt32(NUDlastChars.Value)
        ' The trailing count is checked against the text already shortened by the leading trim.
        If posL > markText.Count Then Return markText
        markText = markText.Substring(0, markText.Length - posL)

        Return markText
    End Function
    Private Sub btnRotate_Click(sender As Object, e As EventArgs) Handles btnRotate.Click

        If CurrentTextBox IsNot Nothing Then
            ' Each click turns the text a quarter turn in the negative direction.
            CurrentTextBox.Rotation -= Math.PI / 2
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If
    End Sub

    ''' <summary>
    ''' Checking the select box drops the preview and the current selection and then reloads, which
    ''' starts a new pick.
    ''' </summary>
    Public Sub buttons2(sender As Object, e As EventArgs)

        If chkSelect.Checked Then
            oLabel.delete()
            deleteFields()
        End If

    End Sub


    ''' <summary>
    ''' Resets the form to the stored defaults. With reload False it picks again through
    ''' loadEntities; with True, as after Delete, it only disables the edit buttons. The update
    ''' handlers are detached during the reset so the default values are not written into a mark.
    ''' </summary>
    Public Sub deleteFields(Optional reload As Boolean = False)

        RemoveHandler cboSize.SelectedIndexChanged, AddressOf updateSize
        RemoveHandler cboProperty.SelectedIndexChanged, AddressOf updateProperty
        RemoveHandler cboFont.SelectedIndexChanged, AddressOf updateFont

        ' Clearing these makes the edit handlers do nothing until a new mark is picked or created.
        CurrentTextBox = Nothing
        PartDoc = Nothing
        mark_feature = Nothing

        TextBox1.Clear()

        cboSize.SelectedItem = mySettings.MarkFontSize

        Select Case mySettings.MarkTextPosition
            Case 1
                rbnLeft.Checked = True
            Case 2
                rbnMid.Checked = True
            Case 3
                rbnRight.Checked = True
        End Select

        cboProperty.SelectedItem = mySettings.MarkProperty
        cboFont.SelectedItem = mySettings.MarkFont

        If reload = False Then
            loadEntities()
        Else
            btnRotate.Enabled = False
            btnUpdateText.Enabled = False
        End If

        ' Unchecking here fires buttons2 again, but that handler acts only when the box is
        ' checked.
        chkSelect.Checked = False
        grpProperty.Text = "iProperty"

        AddHandler cboSize.SelectedIndexChanged, AddressOf updateSize
        AddHandler cboProperty.SelectedIndexChanged, AddressOf updateProperty
        AddHandler cboFont.SelectedIndexChanged, AddressOf updateFont

    End Sub

    ''' <summary>
    ''' Called for both the checking and the unchecking radio button; each sets the alignment named
    ''' by its sender, so the last call decides, and that is the newly checked one.
    ''' </summary>
    Public Sub textPosition(sender As Object, e As EventArgs)

        If CurrentTextBox IsNot Nothing Then

            If sender.name = "rbnLeft" Then
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextLeft
            ElseIf sender.name = "rbnMid" Then
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextCenter
            ElseIf sender.name = "rbnRight" Then
                CurrentTextBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextRight
            End If

            If oDoc.RequiresUpdate Then oDoc.Update2(True)

        End If


    End Sub

    ''' <summary>
    ''' Typing only enables Update; the text box changes when that button is pressed.
    ''' </summary>
    Public Sub modifyText(sender As Object, e As EventArgs)
        btnUpdateText.Enabled = True
    End Sub

    Public Sub modifyLayerName(sender As Object, e As EventArgs)
        ' Marks the layer name as edited; OK writes it to the style and settings only when this
        ' tag is set.
        txtMarkLayerName.Tag = "onEdit"
    End Sub

    ''' <summary>
    ''' Returns the first single-quoted value in the formatted text, which is the FontSize written
    ''' by CreateMarkFeature, or Nothing if there is none.
    ''' </summary>
    Public Function readTextSize() As String
        Dim tSize As String = Nothing

        Dim match = Regex.Match(CurrentTextBox.FormattedText, "'(.*?)'")
        If match.Success Then
            tSize = match.Groups(1).Value
        End If

        Return tSize
    End Function

    ''' <summary>
    ''' Recomputes textHeight from the combo, then rewrites the size in the live text box. A text
    ''' box without an override gets a new override around TextBox1's text.
    ''' </summary>
    Public Sub updateSize(sender As Object, e As EventArgs)

        If Double.TryParse(cboSize.Text.Split(" ")(0), textHeight) Then
            textHeight /= 10
        End If

        If CurrentTextBox IsNot Nothing Then

            Dim tS As String = readTextSize()
            Dim newTs As String = textHeight.ToString
            Dim ff = CurrentTextBox.FormattedText 'Style

            ' Keeps the separator already stored: with '0,5' stored and 0.35 chosen, the new value
            ' is written as '0,35'. Only the first occurrence, the FontSize, is replaced, so the
            ' same digits in the mark text stay.
            If ff.StartsWith("<StyleOverride") Then

                ' tS is Nothing when the text has no quoted value, and these branches call it
                ' without checking for that.
                If tS.Contains(".") Then
                    newTs = newTs.Replace(",", ".")
                    CurrentTextBox.FormattedText = Replace(ff, tS, newTs, 1, 1)
                ElseIf tS.Contains(",") Then
                    newTs = newTs.Replace(".", ",")
                    CurrentTextBox.FormattedText = Replace(ff, tS, newTs, 1, 1)
                Else
                    CurrentTextBox.FormattedText = Replace(ff, tS, textHeight, 1, 1)
                End If


            Else
                Dim style As String = $"<StyleOverride FontSize='{textHeight}'>{TextBox1.Text}</StyleOverride>"
                CurrentTextBox.FormattedText = style
            End If

            ' Model edits only show after the document is updated.
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If

    End Sub

    ''' <summary>
    ''' Applies the chosen stroke font to the named style; when the style does not exist yet,
    ''' nothing changes until CreateMarkFeature uses the combo.
    ''' </summary>
    Public Sub updateFont(sender As Object, e As EventArgs)

        Dim ms As Inventor.MarkStyle = Nothing

        Try
            ms = PartDoc.MarkStyles.Item("Eldevo Mark")
        Catch ex As Exception

        End Try

        If Not ms Is Nothing Then

            ms.StrokesFontName = cboFont.SelectedItem
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If

    End Sub

    Public Sub updateProperty(sender As Object, e As EventArgs)

        ' After Delete no part is picked; the choice is kept for the next pick.
        If PartDoc Is Nothing Then Return
        ' Same caption logic as at the end of loadEntities; the caption is refreshed and the mark
        ' text is recomputed with the trim counts applied.
        Select Case cboProperty.SelectedItem
            Case "File Name"
                grpProperty.Text = $"[{System.IO.Path.GetFileNameWithoutExtension(PartDoc.FullFileName)}]"
            Case "Material"
                grpProperty.Text = "[" & oDef.Material.Name & "]"
            Case Else

                h.strProp = cboProperty.SelectedItem
                h.FindPropcode()

                grpProperty.Text = "[" & PartDoc.PropertySets.Item(h.Propcode).Item(cboProperty.SelectedItem).Value & "]"
        End Select

        TextBox1.Text = getMarkText(PartDoc)

    End Sub


    ''' <summary>
    ''' Moves every entity in the text box's sketch by 0.5 sketch units in one direction: 0 right, 1
    ''' left, 2 up, 3 down. Any other value leaves the vector at zero. It returns False when no text
    ''' box is current, so the caller skips the update.
    ''' </summary>
    Public Function moveText(_direction As Integer) As Boolean
        Dim _x As Double = 0
        Dim _y As Double = 0

        Select Case _direction
            Case 0 'Right
                _x = 0.5
                _y = 0
            Case 1 'Left
                _x = -0.5
                _y = 0
            Case 2 'Up
                _x = 0
                _y = 0.5
            Case 3 'Down
                _x = 0
                _y = -0.5
        End Select

        If CurrentTextBox Is Nothing Then Return False

        Dim Sketch As PlanarSketch = CurrentTextBox.Parent
        Dim oTranslation As Vector2d = InventorApp.TransientGeometry.CreateVector2d(_x, _y)
        Dim ObjColl As ObjectCollection
        ObjColl = InventorApp.TransientObjects.CreateObjectCollection()

        ' Every entity in the sketch is collected, not only the text box, so anything else on that
        ' sketch moves with it.
        For Each ent As SketchEntity In Sketch.SketchEntities
            ObjColl.Add(ent)
        Next

        Sketch.MoveSketchObjects(ObjColl, oTranslation, False, False)

        Return True

    End Function
    ''' <summary>
    ''' Turns the preview into a real mark, then saves the form's choices as the new defaults. The
    ''' text comes from the markText field last set by getMarkText, not from TextBox1.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        CreateMarkFeature(oFace, pointOnFace, markText, textHeight)
        ' The preview label is removed after the feature is added.
        oLabel.delete()

        If oDoc.RequiresUpdate Then oDoc.Update2(True)

        If txtMarkLayerName.Tag = "onEdit" Then
            Dim ms As Inventor.MarkStyle = Nothing

            Try
                ms = PartDoc.MarkStyles.Item("Eldevo Mark")
            Catch ex As Exception

            End Try
            If Not ms Is Nothing Then
                ms.FrontLayerName = txtMarkLayerName.Text
            End If
            mySettings.MarkLayerName = txtMarkLayerName.Text
            mySettings.SaveMySettings("Layers")
            txtMarkLayerName.Tag = Nothing
        End If

        mySettings.RemoveFirstChars = NUDfirstChars.Value
        mySettings.RemoveLastChars = NUDlastChars.Value
        ' The size is stored as the combo's item text, for example "5 mm", which Load matches
        ' directly.
        mySettings.MarkFontSize = cboSize.SelectedItem

        Select Case True
            Case rbnLeft.Checked
                mySettings.MarkTextPosition = 1
            Case rbnMid.Checked
                mySettings.MarkTextPosition = 2
            Case rbnRight.Checked
                mySettings.MarkTextPosition = 3
        End Select

        mySettings.MarkProperty = cboProperty.SelectedItem

        mySettings.AcadColor = CI._index

        ' A typed size that is not among the items is added with " mm" when it is numeric; so "7"
        ' becomes "7 mm". Otherwise the first item is selected. The list is then saved for the
        ' next load.
        Dim size As String = cboSize.Text
        If Not cboSize.Items.Contains(size) Then
            If IsNumeric(size) Then
                cboSize.Items.Add(String.Concat(size, " mm"))
                cboSize.SelectedItem = String.Concat(size, " mm")
            Else
                cboSize.SelectedIndex = 0
            End If
        End If

        mySettings.MarkFontSizes = FillFontSizes()

        mySettings.AsideCheck = chkAside.Checked
        mySettings.MarkFont = cboFont.SelectedItem


        mySettings.SaveMySettings(Me.Name)

        ' Runs Inventor's contextual cancel command, which ends any command or selection still
        ' active.
        oControlDef = InventorApp.CommandManager.ControlDefinitions.Item("AppContextual_CancelCmd")
        oControlDef.Execute()

        ' The form size is stored with fixed offsets, width minus 30 and height plus 4.5 rounded.
        mySettings.FormSizeMarkTool = New Drawing.Size(Me.Size.Width - 30, CInt(Me.Size.Height + 4.5)).ToString
        mySettings.SaveMySettings("size")
        btnOK.Enabled = False

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Only hides the dock window; the preview label and size are handled by saveBeforeClose.
        DockWin.Visible = False

    End Sub

    ''' <summary>
    ''' Meant to be called before the form goes away; it removes the preview and stores the size
    ''' with the same offsets as OK.
    ''' </summary>
    Public Sub saveBeforeClose()
        oLabel.delete()
        mySettings.FormSizeMarkTool = New Drawing.Size(Size.Width - 30, CInt(Size.Height + 4.5)).ToString
        mySettings.SaveMySettings("size")
    End Sub

    Private Sub btnUpdateText_Click(sender As Object, e As EventArgs) Handles btnUpdateText.Click

        If CurrentTextBox Is Nothing Then Return
        Dim _tt As String = CurrentTextBox.Text
        Dim ss As String = CurrentTextBox.FormattedText
        ' Every occurrence of the old plain text inside the formatted text is replaced, which
        ' keeps the surrounding size override.
        CurrentTextBox.FormattedText = Replace(ss, _tt, TextBox1.Text)
        If oDoc.RequiresUpdate Then oDoc.Update2(True)
        btnUpdateText.Enabled = False

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        ' A text box whose mark could not be created has no feature to delete.
        If CurrentTextBox Is Nothing OrElse mark_feature Is Nothing Then
            Return
        End If

        ' The feature is deleted; then the form is reset without a new pick, and the select box is
        ' enabled so the user can start over.
        mark_feature.Delete()

        If oDoc.RequiresUpdate Then oDoc.Update2(True)

        deleteFields(True)

        oControlDef = InventorApp.CommandManager.ControlDefinitions.Item("AppContextual_CancelCmd")
        oControlDef.Execute()

        chkSelect.Enabled = True
        btnDelete.Enabled = False

    End Sub

    ''' <summary>
    ''' Opens the colour dialog from the stored index. On OK the button, the settings and, if it
    ''' exists, the named style's front layer colour are all updated.
    ''' </summary>
    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click

        'Colors
        CI.transColor = mySettings.AcadColor
        CI.loadColors()
        If CI.ShowDialog = DialogResult.OK Then
            btnColor.BackColor = Drawing.Color.FromArgb(CI._red, CI._green, CI._blue)
            mySettings.AcadColor = CI._index
            mySettings.SaveMySettings("Layers")

            Dim ms As Inventor.MarkStyle = Nothing

            Try
                ms = PartDoc.MarkStyles.Item("Eldevo Mark")
            Catch ex As Exception

            End Try
            If Not ms Is Nothing Then
                Dim c = ms.FrontLayerColor
                c.SetColor(CI._red, CI._green, CI._blue)
                ms.FrontLayerColor = c
            End If
            CI.btnOK.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Builds the property list in sorted order and adds "Custom...." after the sort, so it always
    ''' stays last.
    ''' </summary>
    Public Function FillCombo() As List(Of String)
        Dim comboList As New List(Of String)({"Title", "Subject", "Author", "Keywords", "Comments", "Revision Number", "Category", "Manager", "Company", "Part Number", "Project", "Cost Center", "Checked By", "Engr Approved By", "User Status", "Description", "Vendor", "Mfg Approved By", "Designer", "Engineer", "Authority", "Stock Number", "Material", "File Name"})
        comboList.Sort()
        comboList.Add("Custom....")

        Return comboList
    End Function

    ''' <summary>
    ''' Turns the combo items back into the stored comma list: "10 mm", "5 mm" becomes "5,10".
    ''' </summary>
    Public Function FillFontSizes() As String
        Dim _l As New List(Of Integer)

        For Each item As String In cboSize.Items
            _l.Add(item.Split(" ")(0))
        Next

        _l.Sort()

        Return String.Join(",", _l)
    End Function


    Private Sub cboSize_KeyDown(sender As Object, e As KeyEventArgs) Handles cboSize.KeyDown

        ' Delete removes the item whose text matches the combo text exactly; e.Handled stops the
        ' key from also editing the text.
        If (e.KeyCode = Keys.Delete) Then
            cboSize.Items.Remove(cboSize.Text)
            e.Handled = True
        End If

    End Sub


    Private Sub lblDaysRemaining_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblDaysRemaining.LinkClicked

        Dim _sp As String = Nothing
        ' Below major version 21 the service pack is added to the version shown in the About box.
        If InventorApp.SoftwareVersion.Major < 21 Then
            _sp = $" SP{InventorApp.SoftwareVersion.ServicePack}"
        End If

        EldevoUtilities.frmAbout("Inventor " & InventorApp.SoftwareVersion.DisplayVersion & _sp,
                                  "TalvoVo.dll", AssemblyFolder, "Publish Tool")

    End Sub

    ''' <summary>
    ''' Each arrow button moves the sketch a step and updates only if something was moved.
    ''' </summary>
    Private Sub btnLeft_Click(sender As Object, e As EventArgs) Handles btnLeft.Click
        If moveText(1) Then
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If
    End Sub

    Private Sub btnRight_Click(sender As Object, e As EventArgs) Handles btnRight.Click
        If moveText(0) Then
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If
    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        If moveText(2) Then
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        If moveText(3) Then
            If oDoc.RequiresUpdate Then oDoc.Update2(True)
        End If
    End Sub


    ''' <summary>
    ''' The first ';'-separated field of LicenseInfo is parsed as a Boolean, so "True;..." means
    ''' licensed. When parsing fails TryParse sets HasLicense to False but skips this block, so the
    ''' controls stay enabled and no new mark is picked.
    ''' </summary>
    Public Sub CheckLicense()

        Dim _licence As EldevoUtilities.CLientLicense

        If Boolean.TryParse(LicenseInfo.Split(";")(0), HasLicense) Then

            If HasLicense = False Then
                grpText.Enabled = False
                grpProperty.Enabled = False
                btnOK.Enabled = False
            End If

            _licence = New EldevoUtilities.CLientLicense With {.App = "Publish Tool"}
            lblDaysRemaining.Text = _licence.RemainingDays
        End If

    End Sub

    ''' <summary>
    ''' Scales a bitmap from 96 DPI to the given DPI: at 144 DPI the scale is 1.5, so a 16 pixel
    ''' icon becomes 24 pixels. Each side is at least one pixel, and sources with alpha keep it in a
    ''' premultiplied 32-bit format.
    ''' </summary>
    Private Function RenderBitmapForDpi(ByVal bmpIn As Bitmap, ByVal dpi As Integer) As Image

        ' Null input or a DPI of zero or less is rejected before any scaling.
        If bmpIn Is Nothing Then Throw New ArgumentNullException(NameOf(bmpIn))
        If dpi <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(dpi), "DPI must be > 0.")

        ' DPI und Scale-Faktor
        Dim scale As Single = dpi / 96.0F

        ' Zielgrößen in Pixel
        Dim targetW = Math.Max(1, CInt(Math.Round(bmpIn.Width * scale)))
        Dim targetH = Math.Max(1, CInt(Math.Round(bmpIn.Height * scale)))

        ' Pixelformat: Alpha, falls Quelle Alpha hat, sonst 24bppRgb
        Dim pf = If(Image.IsAlphaPixelFormat(bmpIn.PixelFormat),
            Imaging.PixelFormat.Format32bppPArgb,
            Imaging.PixelFormat.Format24bppRgb)

        ' Neues Bitmap mit DPI-Metadaten
        Dim scaled As New Bitmap(targetW, targetH, pf)
        ' The resolution is stored on the bitmap so it reports the target DPI as well as the new
        ' pixel size.
        scaled.SetResolution(dpi, dpi)

        Using g As Graphics = Graphics.FromImage(scaled)
            ' Maximale Qualität ohne GDI+-Artefakte
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.CompositingMode = Drawing2D.CompositingMode.SourceOver

            g.DrawImage(bmpIn, New Rectangle(0, 0, targetW, targetH))
        End Using

        Return scaled
    End Function


End Class
