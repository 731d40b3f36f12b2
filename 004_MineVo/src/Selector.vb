' Lets the user pick a point on a planar face in Inventor through a blocking call. Pick starts an
' interaction with selection events, then pumps UI messages until _stillSelecting is cleared,
' either by OnSelect after a click or by OnTerminate when the interaction ends. Pre-selection
' highlights only planar faces. After a click, SelectedObject holds the face and ModelPosition
' holds the clicked model point; a click on anything else leaves both Nothing.
Imports Inventor

Public Class Selector
    Private WithEvents oKeyboardEvents As KeyboardEvents
    Private WithEvents _interactEvents As InteractionEvents
    Private WithEvents _selectEvents As SelectEvents
    Dim _stillSelecting As Boolean
    Private _inventor As Application
    Private _SelectedObject As Face

    Public Property SelectedObject() As Face
        Get
            Return _SelectedObject
        End Get
        Set(ByVal value As Face)
            _SelectedObject = value
        End Set
    End Property

    Private _ModelPosition As Point

    Public Property ModelPosition() As Point
        Get
            Return _ModelPosition
        End Get
        Set(ByVal value As Point)
            _ModelPosition = value
        End Set
    End Property

    Private _PartPosition As Point

    Public Property PartPosition() As Point
        Get
            Return _PartPosition
        End Get
        Set(ByVal value As Point)
            _PartPosition = value
        End Set
    End Property

    Public Sub New(ThisApplication As Application)
        SelectedObject = Nothing
        ModelPosition = Nothing
        PartPosition = Nothing
        _inventor = ThisApplication

    End Sub


    Sub Pick()

        _stillSelecting = True
        _interactEvents = _inventor.CommandManager.CreateInteractionEvents

        _interactEvents.InteractionDisabled = False
        _interactEvents.StatusBarText = "Select a point on a face."
        _selectEvents = _interactEvents.SelectEvents
        ' Only single clicks select, so OnSelect needs to read just the first entity.
        _selectEvents.WindowSelectEnabled = False
        _interactEvents.Start()

        ' Keeps Inventor responsive while this call blocks. The loop only ends once a handler
        ' clears _stillSelecting.
        Do While _stillSelecting

            _inventor.UserInterfaceManager.DoEvents()

        Loop

        _interactEvents.Stop()

        ' Also ends any command that the interaction left active.
        _inventor.CommandManager.StopActiveCommand()

    End Sub


    Private Sub oSelectEvents_OnPreSelect(ByRef PreSelectEntity As Object, ByRef DoHighlight As Boolean, ByRef MorePreSelectEntities As Inventor.ObjectCollection, SelectionDevice As SelectionDeviceEnum, ModelPosition As Point, ViewPosition As Point2d, View As View) Handles _selectEvents.OnPreSelect
        DoHighlight = False
        ' Uses the same plane check as OnSelect, so only faces that can actually be picked are
        ' highlighted.
        If TypeOf PreSelectEntity Is Face AndAlso TypeOf PreSelectEntity.Geometry Is Plane Then
            DoHighlight = True
        End If
    End Sub

    Private Sub oInteractEvents_OnTerminate() Handles _interactEvents.OnTerminate
        _stillSelecting = False
    End Sub

    Private Sub oSelectEvents_OnSelect(JustSelectedEntities As Inventor.ObjectsEnumerator, SelectionDevice As Inventor.SelectionDeviceEnum, ModelPosition As Inventor.Point, ViewPosition As Inventor.Point2d, View As Inventor.View) Handles _selectEvents.OnSelect
        ' Item is one-based, so this is the first selected entity.
        Dim picked As Object = JustSelectedEntities.Item(1)
        SelectedObject = Nothing
        ' Me. is needed here because the ModelPosition parameter hides the property.
        Me.ModelPosition = Nothing

        If TypeOf picked Is Face Then
            If TypeOf picked.Geometry Is Plane Then

                Dim _selectedFace As Face = picked


                SelectedObject = _selectedFace
                Me.ModelPosition = ModelPosition

            End If
        End If
        ' Any click ends the pick. SelectedObject and ModelPosition are set only for a planar face;
        ' otherwise both are Nothing.
        _stillSelecting = False
    End Sub
End Class
