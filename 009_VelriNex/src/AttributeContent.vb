' Reads and writes properties of an EA attribute selected by a field key string such as
' "attribute.Name". getAttributeValue sends keys starting with "TV" to the tagged-value lookup and
' all other keys to getAValue, whose Select Case turns each supported property into a string.
' setAttributeValue uses the same keys to convert the incoming text with
' ConvertItemToCorrectFormatForEA, assign the property and call Update so the change is saved.
' Failures are reported through PririLia.VELVIVANLogForm rather than thrown, so callers get an
' empty string or False instead of an exception.
Option Explicit On
Option Infer Off

Imports EA


Module AttributeContent

    ' ============================================================================================================================
    Friend Function getAttributeValue(pRepository As EA.Repository, pAttribute As EA.Attribute, ByVal pField As String) As String

        ' return the value from the control.
        ' item to get is pField

        Dim xNull As String = ""


        Try
            ' The literal "n/a" returns an empty string before any attribute access, so pAttribute
            ' is not read for it.
            If pField = "n/a" Then
                Return ""
            End If

            ' Tagged-value keys carry a three-character prefix that is stripped: "TV:Owner" has
            ' length 8, so Right keeps the last 5 characters and the tag "Owner" is looked up. The
            ' test checks only the first two characters, so the third is dropped whatever it is. A
            ' key of just "TV" gives Right a negative length, which throws, and the catch then
            ' returns an empty string.
            If Left(pField, 2) = "TV" Then
                Return TaggedValueFunctions.getAttributeTaggedValueValue(pRepository, pAttribute, Right(pField, Len(pField) - 3))
            End If

            ' getAValue only ever assigns strings, so the CType just narrows its Object result; an
            ' unknown key comes back as an empty string.
            Return CType(getAValue(pAttribute, pField), String)


        Catch ex As Exception
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return xNull

    End Function

    ' ============================================================================================================================
    Private Function getAValue(att As EA.Attribute, pField As String) As Object
        ' get the corresponding field in the attribute and return that value
        Dim xNull As String = ""
        Try

            ' Keys must match exactly. Keys declared in AttributeDefinitions but not listed here,
            ' such as "attribute.ID", "attribute.GUID" and "attribute.Style", fall through to Case
            ' Else.
            Select Case pField

                Case "attribute.Alias"
                    xNull = att.Alias

                Case "attribute.AllowDuplicates"
                    xNull = CStr(att.AllowDuplicates)

                Case "attribute.ClassifiedID"
                    xNull = CStr(att.ClassifiedID)

                Case "attribute.Container"
                    xNull = att.Container

                Case "attribute.Containment"
                    xNull = att.Containment

                Case "attribute.Default"
                    xNull = att.Default

                Case "attribute.IsCollection"
                    xNull = CStr(att.IsCollection)

                Case "attribute.IsConst"
                    xNull = CStr(att.IsConst)

                Case "attribute.IsDerived"
                    xNull = CStr(att.IsDerived)

                Case "attribute.IsID"
                    xNull = CStr(att.IsID)

                Case "attribute.IsOrdered"
                    xNull = CStr(att.IsOrdered)

                Case "attribute.IsStatic"
                    xNull = CStr(att.IsStatic)

                Case "attribute.Length"
                    xNull = att.Length

                Case "attribute.LowerBound"
                    xNull = att.LowerBound

                Case "attribute.Name"
                    xNull = att.Name

                Case "attribute.Notes"
                    xNull = att.Notes

                Case "attribute.Pos"
                    xNull = CStr(att.Pos)

                Case "attribute.Precision"
                    xNull = att.Precision

                Case "attribute.Scale"
                    xNull = att.Scale

                Case "attribute.Stereotype"
                    xNull = att.Stereotype

                Case "attribute.SubsettedProperty"
                    xNull = att.SubsettedProperty

                Case "attribute.Type"
                    xNull = att.Type

                Case "attribute.UpperBound"
                    xNull = att.UpperBound

                Case "attribute.Visibility"
                    xNull = att.Visibility


                ' An unrecognised key leaves xNull at its initial empty string, which is what the
                ' caller receives.
                Case Else


            End Select

        Catch ex As Exception
            ' A property getter that throws is logged here, and the method still returns the empty
            ' string.
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
        End Try

        Return xNull
    End Function

    ' ============================================================================================================================ SET ATTRIBUTE DEFAULTS
    Friend Function setAttributeValue(pRepository As EA.Repository, pAtt As EA.Attribute, pField As String, pValue As String, Optional isRTF As Boolean = False) As Boolean
        Try
            ' use the pField data to define what is updated
            Select Case pField

                Case "attribute.Alias"
                    ' Each branch converts the text to the EA type expected by that property,
                    ' assigns it and calls Update at once, so every call saves the attribute
                    ' separately.
                    pAtt.Alias = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.AllowDuplicates"
                    pAtt.AllowDuplicates = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.ClassifiedID"
                    pAtt.ClassifiedID = ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EALong, False)
                    pAtt.Update()

                Case "attribute.Container"
                    pAtt.Container = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Containment"
                    pAtt.Containment = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Default"
                    pAtt.Default = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.IsCollection"
                    pAtt.IsCollection = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.IsConst"
                    pAtt.IsConst = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.IsDerived"
                    pAtt.IsDerived = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.IsID"
                    pAtt.IsID = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.IsOrdered"
                    pAtt.IsOrdered = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), Boolean)
                    pAtt.Update()

                Case "attribute.IsStatic"
                    pAtt.IsStatic = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EABoolean, False), Boolean)
                    pAtt.Update()

                Case "attribute.Length"
                    pAtt.Length = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.LowerBound"
                    pAtt.LowerBound = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Name"
                    ' Name is assigned exactly as given, without going through the converter.
                    pAtt.Name = pValue
                    pAtt.Update()

                Case "attribute.Notes"
                    ' Notes is the only property that forwards isRTF, which lets the converter
                    ' handle rich-text input.
                    pAtt.Notes = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, isRTF), String)
                    pAtt.Update()

                Case "attribute.Pos"
                    pAtt.Pos = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), Integer)
                    pAtt.Update()

                Case "attribute.Precision"
                    pAtt.Precision = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Scale"
                    pAtt.Scale = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Stereotype"
                    pAtt.Stereotype = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.SubsettedProperty"
                    pAtt.SubsettedProperty = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Type"
                    pAtt.Type = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.UpperBound"
                    pAtt.UpperBound = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case "attribute.Visibility"
                    pAtt.Visibility = CType(ConvertItemToCorrectFormatForEA(pRepository, pValue, TypeConversions.EATypes.EAString, False), String)
                    pAtt.Update()

                Case Else
                    ' The log message carries both the key and the text so the unmatched field can
                    ' be identified; no property is changed.
                    PririLia.VELVIVANLogForm.reportException("Set attribute value from control error : " & pField & " text " & pValue)

            End Select

        Catch ex As Exception
            ' Any conversion or Update failure leaves the Select at that point and is reported to
            ' the caller as False.
            PririLia.VELVIVANLogForm.reportException(ex.ToString)
            Return False
        End Try
        Return True
    End Function


End Module
