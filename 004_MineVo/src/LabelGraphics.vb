' Draws a named marker in an Inventor document as client graphics and can remove it again. The
' marker is an orange pin that starts at a given point and runs along a direction, with a bold
' text label at its tip. CreateLabel stores the graphics and data set it creates or finds in
' instance fields, and delete later uses those fields, so the same instance must make both calls.
' _invApp, Document and labelName must be set before CreateLabel.
Imports Inventor

Public Class LabelGraphics

    Private oClientGraphics As ClientGraphics
    Private oDataSets As GraphicsDataSets
    Public Property _invApp() As Application
    Public Property Document() As Document
    Public Property labelName() As String

    Public Sub CreateLabel(point1 As Point, vector As UnitVector)

        Dim oTransGeometry As TransientGeometry
        oTransGeometry = _invApp.TransientGeometry
        Dim radius As Double = 2.0
        Dim radius2 As Double = 0.6

        Dim txtHeight As Double = 5.0
        ' Both points lie along the direction from point1. With point1 at (0,0,0) and vector
        ' (0,0,1), AnchorPoint is (0,0,5) and Endpoint is (0,0,2).
        Dim AnchorPoint As Point = oTransGeometry.CreatePoint(vector.X * txtHeight + point1.X, vector.Y * txtHeight + point1.Y, vector.Z * txtHeight + point1.Z)
        Dim Endpoint As Point = oTransGeometry.CreatePoint(vector.X * radius + point1.X, vector.Y * radius + point1.Y, vector.Z * radius + point1.Z)

        Dim oClientGraphicsName As String = "Eldevo.ClientGraphics-" & labelName
        Dim oGraphicsDataSetName As String = "Eldevo.GraphicsDataSet-" & labelName

        ' Create the client graphics object.
        Dim oCompDef As ComponentDefinition
        ' This call is late bound, so Document must expose ComponentDefinition.
        oCompDef = CObj(Document).ComponentDefinition

        ' Add fails when a label of this name already exists. In that case the existing objects
        ' are kept in the fields so that delete can remove them, and nothing is drawn a second
        ' time.
        Try
            oClientGraphics = oCompDef.ClientGraphicsCollection.Add(oClientGraphicsName)
            ' Create the dataset that contains the graphics.
            oDataSets = Document.GraphicsDataSetsCollection.Add(oGraphicsDataSetName)

        Catch ex As Exception
            ' Get the existing dataset objects.
            oClientGraphics = oCompDef.ClientGraphicsCollection.Item(oClientGraphicsName)
            oDataSets = Document.GraphicsDataSetsCollection.Item(oGraphicsDataSetName)

            Exit Sub
        End Try

        Dim oGraphicsNode As GraphicsNode
        oGraphicsNode = oClientGraphics.AddNode(1)

        Dim oTG As TransientBRep
        oTG = _invApp.TransientBRep
        Dim surf1 As Inventor.SurfaceBody
        Dim surf2 As Inventor.SurfaceBody
        ' The pin is built from a wide cylinder between point1 and Endpoint and a thin stem
        ' between Endpoint and AnchorPoint.
        surf1 = oTG.CreateSolidCylinderCone(Endpoint, point1, radius2, radius2, 0, Type.Missing)
        surf2 = oTG.CreateSolidCylinderCone(Endpoint, AnchorPoint, 0.1, 0.1, 0.1, Type.Missing)

        ' The union result is left in surf1, which is why surf1 is the body drawn next.
        oTG.DoBoolean(surf1, surf2, Inventor.BooleanTypeEnum.kBooleanTypeUnion)

        Dim oSurfaceGraphics As SurfaceGraphics = oGraphicsNode.AddSurfaceGraphics(surf1)

        oSurfaceGraphics.Color = _invApp.TransientObjects.CreateColor(255, 69, 0)

        Dim oTextGraphics As TextGraphics = oGraphicsNode.AddTextGraphics
        ' make it bigger and bold
        oTextGraphics.Text = "  " & labelName
        oTextGraphics.Anchor = AnchorPoint
        oTextGraphics.HorizontalAlignment = HorizontalTextAlignmentEnum.kAlignTextLeft
        oTextGraphics.VerticalAlignment = VerticalTextAlignmentEnum.kAlignTextLower
        oTextGraphics.Bold = True
        oTextGraphics.FontSize = 32
        oTextGraphics.PutTextColor(0, 0, 0)
        ' BurnThrough together with this depth priority keeps the text visible in front of the
        ' model.
        oTextGraphics.BurnThrough = True
        oTextGraphics.DepthPriority = -10000000

        _invApp.ActiveView.Update()

    End Sub


    Public Sub delete()
        ' Returns without doing anything when this instance never ran CreateLabel.
        If oClientGraphics Is Nothing Then Exit Sub

        ' Delete the client graphics.
        oClientGraphics.Delete()

        ' Delete the dataset that contains the graphics.
        oDataSets.Delete()

        ' Update the view.
        _invApp.ActiveView.Update()

    End Sub

End Class
