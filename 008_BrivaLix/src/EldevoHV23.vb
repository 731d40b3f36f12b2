Namespace Global.EldevoHV23

    Namespace MarkFeatureManager

        ''' <summary>The mark-surface layers of a part, for the DXF export (set _doc, call
        ''' getSurfaceLayer, read layerList). Finished with the export job.</summary>
        Public Class EldevoMarkFeature
            Public Shared _doc As Object
            Public Shared layerList As String

            Public Shared Sub getSurfaceLayer()
                Throw New NotImplementedException("Mark-surface layers come with the export job.")
            End Sub
        End Class
    End Namespace

    Namespace ModelStateManager

        ''' <summary>Whether a part has model states (set _doc, call CheckModelState, read
        ''' isModelStatePart). Finished with the job that merges model states.</summary>
        Public Class ModelStates
            Public Shared _doc As Object
            Public Shared isModelStatePart As Boolean

            Public Shared Sub CheckModelState()
                Throw New NotImplementedException("Model states come with the model-state job.")
            End Sub
        End Class
    End Namespace

End Namespace
