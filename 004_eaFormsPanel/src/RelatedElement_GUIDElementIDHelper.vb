' Keeps a process-wide map from string keys to integers that is stored as JSON text in
' My.Settings.GUIDElementDictionary. The map is parsed once, either on first use of the
' GUIDElementDictionary property or when settings load. Whenever settings are saved it is written
' back into that setting as JSON, so callers only change the shared dictionary in place. The
' shared constructor wires both settings events before any member is used.
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Json

Friend Class RelatedElement_GUIDElementIDHelper
    ''' <summary>
    ''' Nothing until InitializeDictionary runs; after that, the same instance is shared by every
    ''' caller.
    ''' </summary>
    Private Shared _GUIDElementDictionary As Dictionary(Of String, Integer)
    Private Shared _initLock As Object

    Public Shared ReadOnly Property GUIDElementDictionary() As Dictionary(Of String, Integer)
        Get
            If _GUIDElementDictionary Is Nothing Then
                InitializeDictionary()
            End If

            Return _GUIDElementDictionary
        End Get
    End Property

    Shared Sub New()
        _initLock = New Object
        AddHandler My.Settings.SettingsLoaded, AddressOf HandleSettingsLoad
        AddHandler My.Settings.SettingsSaving, AddressOf HandleSettingsSaving
    End Sub

    Private Shared Sub InitializeDictionary()
        SyncLock _initLock
            ' Checked again under the lock so that two threads racing past the unlocked checks
            ' build only one dictionary.
            If _GUIDElementDictionary Is Nothing Then
                If String.IsNullOrEmpty(My.Settings.GUIDElementDictionary) Then
                    _GUIDElementDictionary = New Dictionary(Of String, Integer)
                Else
                    Dim dcs As New DataContractJsonSerializer(GetType(Dictionary(Of String, Integer)))
                    Using ms As New IO.MemoryStream()
                        Using w As New IO.StreamWriter(ms)
                            w.Write(My.Settings.GUIDElementDictionary)
                            w.Flush()
                            ' Rewound so that ReadObject parses from the first written byte rather
                            ' than from the end of the stream.
                            ms.Position = 0
                            _GUIDElementDictionary = DirectCast(dcs.ReadObject(ms), Dictionary(Of String, Integer))
                        End Using
                    End Using
                End If
            End If
        End SyncLock
    End Sub

    Private Shared Sub HandleSettingsLoad(ByVal sender As Object, ByVal e As EventArgs)
        If _GUIDElementDictionary Is Nothing Then
            InitializeDictionary()
        End If
    End Sub

    Private Shared Sub HandleSettingsSaving(ByVal sender As Object, ByVal e As EventArgs)
        Dim dcs As New DataContractJsonSerializer(GetType(Dictionary(Of String, Integer)))

        Using ms As New IO.MemoryStream
            dcs.WriteObject(ms, _GUIDElementDictionary)
            ms.Position = 0
            Using r As New IO.StreamReader(ms)
                My.Settings.GUIDElementDictionary = r.ReadToEnd
            End Using
        End Using
    End Sub

End Class
