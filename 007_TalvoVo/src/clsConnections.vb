''' <summary>
''' Entry of the About / activation dialog. The add-in creates it without arguments and sets the
''' properties; MineVo passes version, app and add-in folder to the constructor. StartActivation
''' shows frmActivate in its status view (State 10).
''' </summary>
Public Class clsConnections
    Public Property Version As String
    Public Property App As String
    Public Property Assypath As String
    Public Property CommonAppPath As String

    Public Sub New()
    End Sub

    Public Sub New(version As String, app As String, assyPath As String)
        Me.Version = version
        Me.App = app
        Me.Assypath = assyPath
    End Sub

    Public Sub StartActivation()
        Dim FRM As New frmActivate
        FRM.Version = Version
        FRM.AppName = App
        FRM.State = 10
        FRM.AppPath = Assypath
        FRM.CommonAppPath = CommonAppPath
        FRM.StartActivationForm()
        FRM.ShowDialog()
    End Sub
End Class
