' Checks an Inventor part document for the flat-pattern data the add-in expects and, when asked,
' writes it. Settings is a plain name/value holder. Parameters does the work in CreateParams,
' which resets four 0/1 flags and then inspects the thickness parameter, the G_L and XB user
' parameters and a configured custom property. Callers read the flags back through the ParamsCount
' properties, so a call with Change False reports what is missing and a call with Change True also
' repairs it. Settings are reloaded on every call.
Imports Inventor
''' <summary>
''' Simple name/value pair with no validation; either field may be Nothing.
''' </summary>
Public Class Settings
	Private _Name As String
	Private _Value As String
	Property Name() As String
		Get
			Return Me._Name
		End Get
		Set(ByVal Value As String)
			Me._Name = Value
		End Set
	End Property
	Property Value() As String
		Get
			Return Me._Value
		End Get
		Set(ByVal Value As String)
			Me._Value = Value
		End Set
	End Property
End Class
''' <summary>
''' Each count field is a flag: 0 means the item is already as required, and 1 means it is missing
''' or differs.
''' </summary>
Public Class Parameters
    Private ParamsCount1 As Integer
    Private ParamsCount2 As Integer
    Private ParamsCount4 As Integer
    Private PropCount As Integer
    Private opropset_project1 As PropertySet
    Private invProperty As Inventor.Property
    ''' <summary>
    ''' Late-bound helper, so member access on it is resolved at run time.
    ''' </summary>
    Private iP1 As Object
    ''' <summary>
    ''' Reread by each CreateParams call, so edits to the configuration apply on the next check.
    ''' </summary>
    Private mySettings As New Config
    ''' <summary>
    ''' A failure to build the helper is swallowed, which leaves iP1 as Nothing, and the later
    ''' late-bound calls on it then fail.
    ''' </summary>
    Public Sub New()
        Try
            iP1 = New EldevoDXF.Properties
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Flag for the thickness parameter check.
    ''' </summary>
    Property ParamsCountT As Integer
        Get
            Dim c As Integer
            c = ParamsCount1
            Return ParamsCount1
        End Get
        Set(ByVal value As Integer)
            ParamsCount1 = value
        End Set
    End Property
    ''' <summary>
    ''' Flag for the G_L user parameter check.
    ''' </summary>
    Property ParamsCountL As Integer
        Get
            Dim c As Integer
            c = ParamsCount2
            Return ParamsCount2
        End Get
        Set(ByVal value As Integer)
            ParamsCount2 = value
        End Set
    End Property
    ''' <summary>
    ''' Flag for the XB user parameter check.
    ''' </summary>
    Property ParamsCountW As Integer
        Get
            Dim c As Integer
            c = ParamsCount4
            Return ParamsCount4
        End Get
        Set(ByVal value As Integer)
            ParamsCount4 = value
        End Set
    End Property
    ''' <summary>
    ''' Flag for the configured custom property check.
    ''' </summary>
    Property ParamsCountP As Integer
        Get
            Dim c As Integer
            c = PropCount
            Return PropCount
        End Get
        Set(ByVal value As Integer)
            PropCount = value
        End Set
    End Property
    ''' <summary>
    ''' oDoc23 must be a PartDocument, because every branch casts it. With Change False the method
    ''' only sets flags. With Change True it also edits derived links, parameters and the property.
    ''' </summary>
    Public Sub CreateParams(ByVal oDoc23 As Document, ByVal Change As Boolean)
        Dim bG_L_Exist As Boolean
        Dim bXB_Exist As Boolean
        Dim dblThickness As Double
        Dim StrProductInformation As String
        Dim intProductUnits As Integer
        Dim dblLengthFactor As Double
        Dim intUnitsCount As Integer
        Dim iPrPrecision As CustomPropertyPrecisionEnum

        ' Resetting here makes the flags describe only this document, even when the same instance
        ' is reused.
        ParamsCount1 = 0
        ParamsCount2 = 0
        ParamsCount4 = 0
        PropCount = 0
        ' Runs only when changes are requested and the part derives from other files.
        If Change AndAlso DirectCast(oDoc23, PartDocument).ComponentDefinition.ReferenceComponents.DerivedPartComponents.Count > 0 Then
            For Each o As DerivedPartComponent In DirectCast(oDoc23, PartDocument).ComponentDefinition.ReferenceComponents.DerivedPartComponents
                ' Suppressed or unlinked components are skipped through the empty Then branch.
                If o.SuppressLinkToFile = True Or o.LinkedToFile = False Then
                Else
                    ' Runs only for linked derived components whose source uses the same subtype
                    ' ID that later gates the cast to SheetMetalComponentDefinition.
                    If DirectCast(o.ReferencedDocumentDescriptor.ReferencedDocument, PartDocument).DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                        Try
                            Dim oderivedpartcomponent As DerivedPartComponent
                            oderivedpartcomponent = o
                            Dim ODerivedPartDefinition As DerivedPartDefinition = oderivedpartcomponent.Definition
                            ' Every parameter is excluded, and the definition is then reassigned,
                            ' because edits to the retrieved definition take effect only when it
                            ' is set back on the component. Errors are ignored per component.
                            If oderivedpartcomponent.Parameters.Count() > 1 Then
                                For f As Integer = 1 To ODerivedPartDefinition.Parameters.Count
                                    ODerivedPartDefinition.Parameters(f).IncludeEntity = False
                                Next
                                oderivedpartcomponent.Definition = ODerivedPartDefinition
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If

        mySettings.ReadMySettings()
        Dim oCompDef As ComponentDefinition
        oCompDef = DirectCast(oDoc23, PartDocument).ComponentDefinition
        Dim oSheetMetComp As SheetMetalComponentDefinition = Nothing
        Dim oParam As Parameter
        Dim intLengthUnits As Integer
        Dim dblFPLength As Double = 0
        Dim dblFPWidth As Double = 0
        ' The same setting drives both the FormatNumber digits and the exposed property precision.
        ' Values outside 0 to 2 leave iPrPrecision at its default enum value.
        intUnitsCount = mySettings.ExtendsDisplayPrecision
        Select Case mySettings.ExtendsDisplayPrecision
            Case 0
                iPrPrecision = CustomPropertyPrecisionEnum.kZeroDecimalPlacePrecision
            Case 1
                iPrPrecision = CustomPropertyPrecisionEnum.kOneDecimalPlacePrecision
            Case 2
                iPrPrecision = CustomPropertyPrecisionEnum.kTwoDecimalPlacesPrecision
        End Select
        If Not oCompDef Is Nothing Then

            ' The property set name comes from the helper after it is handed the configured field
            ' name, and it is looked up in the document's property sets.
            iP1.iProp = mySettings.PlaatuitslagField
            StrProductInformation = iP1.iProp2
            opropset_project1 = oDoc23.PropertySets.Item(StrProductInformation)

            ' The flat-pattern measurements and the thickness check apply only to parts with this
            ' subtype. For other parts, dblFPLength and dblFPWidth stay 0.
            If oDoc23.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                oSheetMetComp = DirectCast(DirectCast(oDoc23, PartDocument).ComponentDefinition, SheetMetalComponentDefinition)
                If Not oSheetMetComp Is Nothing Then
                    ' Without a flat pattern the method ends here, so all four flags stay 0 and
                    ' nothing is written.
                    If oSheetMetComp.HasFlatPattern = False Then
                        Exit Sub
                    End If
                    ' FlatPattern sizes are in Inventor's internal centimetres, and the factor
                    ' converts them to document units. Units other than millimetre and inch leave
                    ' the factor at 0, so both sizes become 0.
                    If oDoc23.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kMillimeterLengthUnits Then

                        intProductUnits = 11269
                        dblLengthFactor = 10
                    ElseIf oDoc23.UnitsOfMeasure.LengthUnits = UnitsTypeEnum.kInchLengthUnits Then
                        intProductUnits = 11272
                        dblLengthFactor = 0.39370078740157477
                    End If

                    ' Example: a length of 12.34 cm in a millimetre document with precision 1
                    ' gives 123.4.
                    dblFPLength = FormatNumber(oSheetMetComp.FlatPattern.Length * dblLengthFactor, intUnitsCount)
                    dblFPWidth = FormatNumber(oSheetMetComp.FlatPattern.Width * dblLengthFactor, intUnitsCount)
                End If
                For Each oParam In oCompDef.Parameters
                    ' A thickness already exposed without trailing zeros and units counts as
                    ' compliant and ends the scan.
                    If oParam.Name = "Thickness" Or oParam.Name = "Stärke" Then
                        If oParam.ExposedAsProperty Then
                            If oParam.CustomPropertyFormat.ShowTrailingZeros = False And oParam.CustomPropertyFormat.ShowUnitsString = False Then
                                Exit For
                            Else
                                ParamsCount1 = 1
                            End If
                        Else
                            ' A thickness parameter that is not exposed is flagged. With Change
                            ' True it is exposed without trailing zeros or units, which is the
                            ' same format the compliance check looks for.
                            ParamsCount1 = 1
                            If Change = True Then
                                oParam.ExposedAsProperty = True
                                oParam.CustomPropertyFormat.ShowTrailingZeros = False
                                oParam.CustomPropertyFormat.ShowUnitsString = False
                            End If
                        End If
                    End If
                Next
            End If
            ' A missing property makes Item throw, and that is recorded as flag 1 instead of an
            ' error.
            Try
                invProperty = opropset_project1.Item(mySettings.PlaatuitslagField)
            Catch ex As Exception
                PropCount = 1
            End Try

            Dim oUserParams As UserParameters
            oUserParams = oCompDef.Parameters.UserParameters
            If oUserParams.Count > 0 Then
                ' Only the presence of the names is recorded here. Their values are compared
                ' further down.
                For Each oParam2 As Parameter In oUserParams
                    If oParam2.Name = "G_L" Then
                        bG_L_Exist = True
                    ElseIf oParam2.Name = "XB" Then
                        bXB_Exist = True
                    End If
                Next

            End If
            ' A missing G_L is flagged. With Change True it is created, exposed and formatted,
            ' then given the formatted flat length.
            If bG_L_Exist = False Then
                ParamsCount2 = 1
                If Change = True Then
                    Dim oUserParam As Parameter
                    oUserParam = oUserParams.AddByExpression("G_L", "0", intProductUnits)
                    oUserParam.ExposedAsProperty = True
                    oUserParam.Comment = "Flat Pattern Length"
                    oUserParam.CustomPropertyFormat.ShowTrailingZeros = True
                    oUserParam.CustomPropertyFormat.Precision = iPrPrecision
                    oUserParam.CustomPropertyFormat.ShowUnitsString = False

                    oUserParam.Expression = dblFPLength
                End If
            Else
                ' Value is in internal units, so it is scaled before the comparison. Example: a
                ' stored 12.34 cm in millimetres gives "123.4", which matches a dblFPLength of
                ' 123.4. The precision setting must also match for the parameter to count as up to
                ' date.
                If dblFPLength.ToString = System.Convert.ToDecimal(oUserParams.Item("G_L").Value * dblLengthFactor).ToString("0.####") And iPrPrecision = oUserParams.Item("G_L").CustomPropertyFormat.Precision Then

                    ParamsCount2 = 0

                Else
                    ParamsCount2 = 1
                    If Change = True Then
                        ' Units and format are reset along with the expression, so a parameter
                        ' created in other units is brought to the document's units.
                        oUserParams.Item("G_L").Units = intProductUnits
                        oUserParams.Item("G_L").CustomPropertyFormat.Units = intProductUnits
                        oUserParams.Item("G_L").CustomPropertyFormat.ShowTrailingZeros = True
                        oUserParams.Item("G_L").CustomPropertyFormat.Precision = iPrPrecision
                        oUserParams.Item("G_L").CustomPropertyFormat.ShowUnitsString = False
                        oUserParams.Item("G_L").Expression = dblFPLength

                    End If
                End If
            End If
            ' XB mirrors the G_L logic, using the flat-pattern width.
            If bXB_Exist = False Then
                ParamsCount4 = 1
                If Change = True Then

                    Dim oUserParam As Parameter
                    oUserParam = oUserParams.AddByExpression("XB", "0", intProductUnits)
                    oUserParam.ExposedAsProperty = True
                    oUserParam.Comment = "Flat Pattern Width"
                    oUserParam.CustomPropertyFormat.ShowTrailingZeros = True
                    oUserParam.CustomPropertyFormat.Precision = iPrPrecision
                    oUserParam.CustomPropertyFormat.ShowUnitsString = False
                    oUserParam.Expression = dblFPWidth
                End If
            Else
                ' Same comparison as for G_L: the internal value is scaled and formatted with up
                ' to four decimals, and the precision setting must also match.
                If dblFPWidth.ToString = System.Convert.ToDecimal(oUserParams.Item("XB").Value * dblLengthFactor).ToString("0.####") And iPrPrecision = oUserParams.Item("XB").CustomPropertyFormat.Precision Then

                    ParamsCount4 = 0

                Else
                    ParamsCount4 = 1
                    If Change = True Then
                        oUserParams.Item("XB").Units = intProductUnits
                        oUserParams.Item("XB").CustomPropertyFormat.Units = intProductUnits
                        oUserParams.Item("XB").CustomPropertyFormat.ShowTrailingZeros = True
                        oUserParams.Item("XB").CustomPropertyFormat.Precision = iPrPrecision
                        oUserParams.Item("XB").CustomPropertyFormat.ShowUnitsString = False
                        oUserParams.Item("XB").Expression = dblFPWidth


                    End If
                End If
            End If

            ' The custom property is written only in change mode. When G_L or XB was just flagged,
            ' PropCount is cleared, because the property is rewritten together with them.
            If Change = True Then
                ' For this property set, a missing property is added through the Catch path rather
                ' than failing.
                If StrProductInformation = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}" Then

                    If (ParamsCount2 > 0) Or (ParamsCount4 > 0) Then
                        PropCount = 0
                        Try
                            ' The value is assigned only when the current expression differs from
                            ' the configured text.
                            If opropset_project1.Item(mySettings.PlaatuitslagField).Expression.ToString = mySettings.Plaatuitslag Then
                            Else
                                opropset_project1.Item(mySettings.PlaatuitslagField).Value = mySettings.Plaatuitslag
                            End If
                        Catch ex As Exception
                            ' In this branch, adding the missing property does not set the flag,
                            ' because the parameter changes already account for the update.
                            invProperty = opropset_project1.Add(mySettings.Plaatuitslag, mySettings.PlaatuitslagField)
                        End Try

                    Else
                        Try
                            If opropset_project1.Item(mySettings.PlaatuitslagField).Expression.ToString = mySettings.Plaatuitslag Then
                            Else
                                opropset_project1.Item(mySettings.PlaatuitslagField).Value = mySettings.Plaatuitslag
                            End If
                        Catch ex As Exception
                            ' With both parameters in order, a missing property is the only
                            ' change, so the flag is set before the property is added.
                            PropCount = 1
                            invProperty = opropset_project1.Add(mySettings.Plaatuitslag, mySettings.PlaatuitslagField)
                        End Try
                    End If

                Else
                    ' For any other property set, the property must already exist, because Item
                    ' throws here and nothing catches it.
                    If (ParamsCount2 > 0) Or (ParamsCount4 > 0) Then
                        PropCount = 0
                        opropset_project1.Item(mySettings.PlaatuitslagField).Value = mySettings.Plaatuitslag
                    Else
                        ' When both parameters are in order, only an empty value is filled in, and
                        ' that raises the property flag.
                        If opropset_project1.Item(mySettings.PlaatuitslagField).Value = "" Then
                            PropCount = 1
                            opropset_project1.Item(mySettings.PlaatuitslagField).Value = mySettings.Plaatuitslag
                        End If
                    End If
                End If
            End If
        End If

    End Sub

End Class
