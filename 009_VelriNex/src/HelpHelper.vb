''' <summary>
''' Just used to launch help within windows
''' </summary>
''' <remarks></remarks>
Public Module HelpHelper
    ''' <summary>
    ''' A topicID of 0 means the topic is taken from obj's Tag. If Tag is missing or not numeric, 0
    ''' is kept and passed on.
    ''' </summary>
    Public Sub helpFor(ByVal obj As Object, ByVal HelpFileName As String, Optional ByVal topicID As Integer = 0)
        Try
            'the object is expected to have a tag value containing the help sub-heading ID in the help file.
            If topicID = 0 Then
                Try
                    'assume there is a tag item on the calling form that is usedto invoke a specific page in the user manual. 
                    topicID = CType(obj.tag, Integer)
                Catch ex As Exception
                End Try
            End If
            Try
                ' Any failure here, including obj not being a Control, only shows a message and
                ' never reaches the caller.
                Help.ShowHelp(CType(obj, Control), FileFunctions.getInstalledPath() & "\" & HelpFileName, HelpNavigator.TopicId, Str(topicID))
            Catch ex As Exception
                MsgBox("eaForms help not available in this location", MsgBoxStyle.Critical Or MsgBoxStyle.SystemModal)
            End Try
        Catch ex As Exception
            Debug.Print("HelpHelper:: Bad help tag inside window: " & obj.GetType().name)
        End Try

    End Sub
End Module
