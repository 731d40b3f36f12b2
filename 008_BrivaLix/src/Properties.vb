Imports Microsoft.Win32

Namespace Global.EldevoDXF

    ''' <summary>
    ''' Small look-ups: the property set that holds an iProperty, the RGB of an AutoCAD colour index
    ''' and the chosen language (HKCU\SOFTWARE\EldeVo, value Language).
    ''' </summary>
    Public Class Properties
        Private _iProp As String
        Private _colorIndex As Integer

        ''' <summary>The iProperty name whose property set iProp2 gives.</summary>
        Public WriteOnly Property iProp As String
            Set(value As String)
                _iProp = value
            End Set
        End Property

        ''' <summary>Internal name (id) of the property set that holds iProp: one of the three
        ''' built-in sets for their standard names, the user-defined set
        ''' {D5CDD505-2E9C-101B-9397-08002B2CF9AE} for any other name.</summary>
        Public ReadOnly Property iProp2 As String
            Get
                Select Case _iProp
                    Case "Title", "Subject", "Author", "Keywords", "Comments", "Revision Number"
                        Return "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"
                    Case "Category", "Manager", "Company"
                        Return "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"
                    Case "Part Number", "Project", "Cost Center", "Checked By", "Engr Approved By", "User Status",
                         "Description", "Vendor", "Mfg Approved By", "Designer", "Engineer", "Authority",
                         "Stock Number", "Material"
                        Return "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"
                    Case Else
                        Return "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"
                End Select
            End Get
        End Property

        ''' <summary>An AutoCAD colour index (ACI) whose RGB iColorIndexRGB gives.</summary>
        Public WriteOnly Property iColorRGB As String
            Set(value As String)
                _colorIndex = CInt(Val(value))
            End Set
        End Property

        ''' <summary>"r;g;b" of iColorRGB, from the colour dialog's own table.</summary>
        Public ReadOnly Property iColorIndexRGB As String
            Get
                Using f As New BrivaLix.frmColor
                    f._index = _colorIndex
                    f.getColorIndex()
                    Return f._red & ";" & f._green & ";" & f._blue
                End Using
            End Get
        End Property

        ''' <summary>
        ''' The language chosen last (the stored one wins over strLng); with bLngChange the name
        ''' strLng is stored first.
        ''' </summary>
        Public Function GetTaalBestand(Optional strLng As String = Nothing, Optional bLngChange As Boolean = False) As String
            If bLngChange Then
                Using key = Registry.CurrentUser.CreateSubKey("SOFTWARE\EldeVo")
                    key.SetValue("Language", strLng)
                End Using
            End If
            Using regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\EldeVo", False)
                If regKey IsNot Nothing Then
                    Dim stored = CStr(regKey.GetValue("Language"))
                    If stored IsNot Nothing Then strLng = stored
                End If
            End Using
            Return strLng
        End Function
    End Class

End Namespace
