''' <summary>
''' Maps a property display name to the identifier of the property set that holds it, using two
''' pieces of shared state: a caller sets strProp, calls FindPropcode, then reads Propcode.
''' FindPropcode only writes Propcode, so reading Propcode before the first call gives Nothing, and
''' each call overwrites the previous answer. Many names map to the same identifier, and any name
''' outside the listed ones gets a fourth, default identifier.
''' </summary>
Public Class Helpers
    Dim _Propcode As String

    Public Property Propcode As String
        Get
            Return _Propcode
        End Get
        Set(value As String)
            _Propcode = value
        End Set
    End Property

    Private _strProp As String

    Public Property strProp As String
        Get
            Return _strProp
        End Get
        Set(value As String)
            _strProp = value
        End Set
    End Property

    ''' <summary>
    ''' Chooses Propcode from strProp by matching the name against the cases below. For example,
    ''' strProp = "Vendor" yields the identifier of the large group further down, while a name not
    ''' spelled as listed, or an unset strProp, falls through to Case Else.
    ''' </summary>
    Public Sub FindPropcode()
        Select Case strProp
            ' These six names, from Title to Revision Number, share this identifier.
            Case "Title"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            Case "Subject"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            Case "Author"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            Case "Keywords"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            Case "Comments"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            Case "Revision Number"
                Propcode = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
            ' Category, Manager and Company share this identifier.
            Case "Category"
                Propcode = "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"
            Case "Manager"
                Propcode = "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"
            Case "Company"
                Propcode = "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"
            ' The thirteen names from here down to Stock Number share this one identifier.
            Case "Part Number"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Project"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Cost Center"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Checked By"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Engr Approved By"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "User Status"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Description"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Vendor"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Mfg Approved By"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Designer"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Engineer"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Authority"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            Case "Stock Number"
                Propcode = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
            ' Every other name, including an empty one, gets this default, so FindPropcode always
            ' leaves Propcode set.
            Case Else
                Propcode = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"
        End Select

    End Sub
End Class
