' Runs a user-supplied script against an EA element through the MS Script Control. An optional
' "JScript" or "VBScript" prefix is stripped to pick the language. The script is given the
' Repository, the Element and, for package elements, the Package, and then its main function is
' called. The function returns True only when main ran without an exception. Short scripts are
' skipped, and script errors are shown in a system-modal box and also logged.
Imports MSScriptControl
Imports EA
Imports PririLia.VELVIVANLogForm

Friend Module ScriptFunctions

    Friend Function RunPreloadScript(myLocalFormGeneratorRepository As Repository, pElement As Element,
                                     ByVal pScript As String) As Boolean
        Dim myScriptControl As ScriptControl
        Dim returnValue As Object
        Dim parameters() As Object = {}
        Dim package As Package

        Try
            myScriptControl = New ScriptControl()
            Try
                ' Only a leading "JScript" selects JScript; every other text, with or without a
                ' "VBScript" prefix, runs as VBScript.
                If Strings.Left(pScript, 7) = "JScript" Then
                    myScriptControl.Language = "JScript"
                    pScript = Strings.Right(pScript, Len(pScript) - 7)
                    pScript.Trim()
                Else
                    If Strings.Left(pScript, 8) = "VBScript" Then
                        myScriptControl.Language = "VBScript"
                        pScript = Strings.Right(pScript, Len(pScript) - 8)
                        pScript.Trim()
                    End If
                    myScriptControl.Language = "VBScript"
                End If

                ' Called after the language is set and before any objects or code are added, so
                ' the control starts without leftover code.
                myScriptControl.Reset()

                ' Measured after the prefix is removed; 10 characters or fewer means nothing runs
                ' and the function returns False.
                If pScript.Length > 10 Then

                    myScriptControl.AllowUI = True
                    myScriptControl.AddObject("Repository", myLocalFormGeneratorRepository, True)
                    myScriptControl.AddObject("Element", pElement, True)
                    ' A package is also an element of type "Package", so the matching Package
                    ' object is looked up by the same GUID and exposed as well.
                    If pElement.Type = "Package" Then
                        package = myLocalFormGeneratorRepository.GetPackageByGuid(pElement.ElementGUID)
                        myScriptControl.AddObject("Package", package, True)
                    End If
                    myScriptControl.AddCode(pScript)
                    returnValue = New Object()
                    ' The parameter array is empty, so the script must define a main that takes no
                    ' arguments.
                    returnValue = myScriptControl.Run("main", parameters)

                    info("my script control result = " & returnValue)
                    Return True
                End If

            Catch ex As Exception

                Dim myError As MSScriptControl.Error
                Dim myErrorstr As String = ""

                ' Reads the script engine's own error details, such as source, line, column and
                ' text, so the message shows where the script failed and not only the .NET
                ' exception.
                myError = myScriptControl.Error
                myErrorstr = myErrorstr & "Source:" & myError.Source & vbCrLf
                myErrorstr = myErrorstr & "Description:" & myError.Description & vbCrLf
                myErrorstr = myErrorstr & "Line: " & myError.Line & "Column: " & myError.Column & vbCrLf
                myErrorstr = myErrorstr & "Text:" & myError.Text & vbCrLf
                myErrorstr = myErrorstr & "Help File:" & myError.HelpFile & vbCrLf
                myErrorstr = myErrorstr & "Help Context:" & myError.HelpContext & vbCrLf
                myError = Nothing
                MsgBox(myErrorstr, MsgBoxStyle.SystemModal, "Script error")
                reportException("Exception running my script " & ex.ToString & " Script error message " & myErrorstr)

            End Try

        Catch ex As Exception
            ' Catches failures outside the inner block, such as constructing the ScriptControl;
            ' these are only logged and the function returns False.
            reportException(ex.ToString)
        End Try

        Return False

    End Function

End Module
