Imports System.IO
Imports System.Xml
Imports PririLia
Imports PririLia.VELVIVANLogForm
Imports VelriNex
Imports VelriNex.FileFunctions


''' <summary>
''' Keeps three things: a list of installed technologies keyed by MDGid, a cache of parsed
''' technologies in MDGStore under the same key, and the current element and connector dictionaries
''' that the lookups read. MDGStore is declared without a type, so calls on it are late bound and
''' this file needs Option Strict Off. Every routine reports exceptions and returns an empty or
''' False result instead of throwing.
''' </summary>
Module MDGInformation

    ' used to define the level of the structure file
    Private Const cLevel1 As String = "UMLProfiles"
    ''' <summary>
    ''' Stereotypes are found along the path UMLProfiles, then any profile node, then Content,
    ''' Stereotypes and Stereotype. TaggedValues and AppliesTo are children of each Stereotype.
    ''' </summary>
    Private Const cLevel2 As String = "Content"
    Private Const cLevel3 As String = "Stereotypes"
    Private Const cLevel4 As String = "Stereotype"
    Private Const cLevel5 As String = "TaggedValues"

    ' define the constants for the files we know about
    Private Const cName As String = "name"
    Private Const cMetaType As String = "metatype"
    Private Const cNotes As String = "notes"
    Private Const cAppliesTo As String = "AppliesTo"

    ' To store a dictionary of MDG information in memory implemented in a dictionary to a class to Dictionaries
    Friend MDGStore = New Dictionary(Of String, MDGDictionaries)

    ''' <summary>
    ''' These point at the dictionaries of whichever technology was selected last. setMDG,
    ''' updateMDGData and the CoreElement and CoreConnector lookups all replace them.
    ''' </summary>
    Friend currentMDGStereoTypedElementInformation As New Dictionary(Of String, StereotypedMDGInformation)
    Friend currentMDGStereoTypedConnectorInformation As New Dictionary(Of String, StereotypedMDGInformation)

    ' store the details of all the MDG's we can find for the user
    Private myListOfMDGs As New Dictionary(Of String, MDGDescriptions)

    ' OK Flag to limit essential templates to MDG's that are enabled for the repository
    Friend LimitMDGs As Boolean = False

    ' procedure to initialise the list of MDGs that we have in memory
    Friend Sub initMDGList(pRepository As EA.Repository)
        Try
            ' The returned dictionary is not needed here, because the call refreshes myListOfMDGs
            ' in place.
            getListOfMDGs(pRepository)
        Catch ex As Exception
            reportException("initMDGList exception", ex.ToString)
        End Try
    End Sub

    ' procedure to get the list of MDG's that we have
    Private Function getListOfMDGs(pRepository As EA.Repository) As Dictionary(Of String, MDGDescriptions)
        Dim myMDGDescription As MDGDescriptions
        Dim myKey As String = ""
        Try
            ' always clear down the dictionary
            myListOfMDGs.Clear()

            Dim appFolderByRegistry As Object
            ' The install folder is read before the user folder. When both hold a file with the
            ' same MDGid, the installed one is kept and the user copy is only logged as a
            ' duplicate.
            appFolderByRegistry = My.Computer.Registry.GetValue(
                "HKEY_CURRENT_USER\Software\Sparx Systems\EA400\EA\",
                "Install Path", Nothing) & "\MDGTechnologies"

            If System.IO.Directory.Exists(appFolderByRegistry) Then
                Dim userMDGDirectory As New System.IO.DirectoryInfo(appFolderByRegistry)
                Dim userMDGArray As System.IO.FileInfo() = userMDGDirectory.GetFiles()

                Dim userMDGFile As System.IO.FileInfo
                For Each userMDGFile In userMDGArray
                    ' just incase things get messed up and/or we have some other file in the user directory
                    If userMDGFile.Extension <> ".xml" Then
                        Continue For
                    End If
                    ' get the mdg name for the user MDG files
                    myMDGDescription = ReadMDGDescription(userMDGFile.FullName)

                    If Not myMDGDescription Is Nothing Then

                        myKey = myMDGDescription.MDGid

                        ' VB's And does not short-circuit, so IsTechnologyEnabled is called even
                        ' when LimitMDGs is False, and pRepository must not be Nothing. A
                        ' technology is skipped only when LimitMDGs is True and the repository
                        ' reports it disabled.
                        If Not (LimitMDGs And pRepository.IsTechnologyEnabled(myMDGDescription.MDGid) = False) Then

                            ' Within one folder, the first file in directory order wins for a
                            ' given MDGid.
                            If myListOfMDGs.ContainsKey(myKey) Then
                                PririLia.VELVIVANLogForm.info("getListofMDG's Duplicate user MDG files MDG Name  = " _
                                                           & myMDGDescription.MDGname & " File name = " & userMDGFile.FullName)
                            Else
                                ' Files whose Documentation has no id are left out of the list.
                                If myKey <> "" Then
                                    myMDGDescription.FullFilename = userMDGFile.FullName
                                    myListOfMDGs.Add(myKey, myMDGDescription)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            Dim appFolder As String
            appFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

            ' first look at the user scope MDG files
            ' for the local user - include all xml files

            Dim myUserMDGPath As String = appFolder & "\Sparx Systems\EA\MDGTechnologies"
            ' The same rules apply as for the install folder, and entries already taken from there
            ' win.
            If Directory.Exists(myUserMDGPath) Then
                Dim dirInfo As New DirectoryInfo(myUserMDGPath)

                Dim infoFiles As FileInfo() = dirInfo.GetFiles()
                Dim userFile As FileInfo = Nothing
                For Each userFile In infoFiles

                    ' just incase things get messed up and/or we have some other file in the user directory
                    If userFile.Extension <> ".xml" Then
                        Continue For
                    End If
                    ' get the mdg name for the user MDG files
                    myMDGDescription = ReadMDGDescription(userFile.FullName)

                    If Not myMDGDescription Is Nothing Then

                        myKey = myMDGDescription.MDGid

                        If Not (LimitMDGs And pRepository.IsTechnologyEnabled(myMDGDescription.MDGid) = False) Then

                            If myListOfMDGs.ContainsKey(myKey) Then
                                PririLia.VELVIVANLogForm.info("getListofMDG's Duplicate user MDG files MDG Name  = " _
                                                           & myMDGDescription.MDGname & " File name = " & userFile.FullName)
                            Else
                                If myKey <> "" Then
                                    myMDGDescription.FullFilename = userFile.FullName
                                    myListOfMDGs.Add(myKey, myMDGDescription)
                                End If
                            End If
                        End If
                    End If
                Next
            End If


        Catch ex As Exception
            reportException("getListOfMDGs exception", ex.ToString)
        End Try
        Return myListOfMDGs
    End Function

    Friend Function getArrayListOfMDGs(pRepository As EA.Repository) As ArrayList
        Dim myArrayList As New ArrayList
        Try
            ' Both folders are rescanned on every call, so files added since startup or a change
            ' to LimitMDGs show up.
            getListOfMDGs(pRepository)
            ' fix for allowing for mdg name to be returned if we have one supplied 
            ' if the user does not supply an mdg name then we can list all the ones
            ' we have previously read i.e in use
            For Each kvp In myListOfMDGs

                ' The alias is shown when present, otherwise the name. getMDGKeyFromName expects
                ' one of these strings back, not the id.
                If kvp.Value.MDGalias <> "" Then
                    myArrayList.Add(kvp.Value.MDGalias)
                Else
                    myArrayList.Add(kvp.Value.MDGname)
                End If

            Next
        Catch ex As Exception
            reportException("getArrayListOfMDGs exception", ex.ToString)
        End Try
        Return myArrayList

    End Function

    ''' <summary>
    ''' This matches on MDGid, and updateMDGData passes the key from getMDGKeyFromName, which is
    ''' that id. It returns "" when no listed technology has it.
    ''' </summary>
    Private Function getMDGFilename(pMDGname As String) As String
        Try
            Dim myMDGDescriptions As MDGDescriptions = Nothing
            For Each kvp In myListOfMDGs
                myMDGDescriptions = kvp.Value()
                If myMDGDescriptions.MDGid = pMDGname Then
                    Return myMDGDescriptions.FullFilename
                End If
            Next
        Catch ex As Exception
            reportException("getMDGFilename exception", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The dictionary key is the MDGid, and this maps the display string from getArrayListOfMDGs
    ''' back to it. When an alias exists the plain name no longer matches. If two technologies share
    ''' a display string, the first in the list wins. No match returns "".
    ''' </summary>
    Private Function getMDGKeyFromName(pMDGName As String) As String
        Try
            For Each kvp In myListOfMDGs
                ' if we have an alias name then return this value
                ' as we have used this for the dictionary key as
                ' this will give a unique list
                ' otherwise we have to use the name
                If kvp.Value.MDGalias <> "" Then
                    If kvp.Value.MDGalias = pMDGName Then
                        Return kvp.Key
                    End If
                Else
                    If kvp.Value.MDGname = pMDGName Then
                        Return kvp.Key
                    End If
                End If
            Next

        Catch ex As Exception
            reportException("getMDGKeyFromName exception", ex.ToString)
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns "" for a missing, unreadable or non-MDG file.
    ''' </summary>
    Private Function ReadMDGName(pFilename As String) As String
        Try
            Dim myXMLDocument As XmlDocument = OpenMDG(pFilename)
            If Not (myXMLDocument Is Nothing) Then
                Return GetMDGName(myXMLDocument)
            End If
        Catch ex As Exception
            reportException("ReadMDGName exception", ex.ToString)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns Nothing for a missing, unreadable or non-MDG file, and getListOfMDGs skips those.
    ''' </summary>
    Friend Function ReadMDGDescription(pFilename As String) As MDGDescriptions
        Try
            Dim myXMLDocument As XmlDocument = OpenMDG(pFilename)
            If Not (myXMLDocument Is Nothing) Then
                Return GetMDGDescription(myXMLDocument)
            End If
        Catch ex As Exception
            reportException("ReadMDGName exception", ex.ToString)
        End Try
        Return Nothing
    End Function


    ' routine to search for the mdg name field from documentation field in the MDG file
    Private Function GetMDGName(pMDGDocument As XmlDocument) As String
        Try
            If pMDGDocument Is Nothing Then
                Return ""
            End If

            Dim myRootNode As XmlNode
            myRootNode = pMDGDocument.DocumentElement
            Dim myName As String = ""
            Dim myAlias As String = ""


            If myRootNode.Name = "MDG.Technology" Then
                For Each myNode As XmlNode In myRootNode.ChildNodes
                    If myNode.Name = "Documentation" Then

                        myName = ""
                        myAlias = ""
                        ' The alias attribute is held in myName and checked first, so the alias is
                        ' returned when present and the name otherwise. Example: name="Foo"
                        ' alias="F" gives "F".
                        For Each myAttr As XmlAttribute In myNode.Attributes
                            Select Case myAttr.Name
                                Case cName
                                    myAlias = myAttr.Value
                                Case "alias"
                                    myName = myAttr.Value
                                Case Else

                            End Select
                        Next
                        ' Only the first Documentation child is used, because both branches
                        ' return.
                        If myName <> "" Then
                            Return myName
                        Else
                            Return myAlias
                        End If
                    End If
                Next
            Else
                ' not a MDG file being passed to us
                info("GetMDG Name - non MDG file presented")
                Return ""

            End If

        Catch ex As Exception
            reportException("GetMDGName exception", ex.ToString)
        End Try
        Return ""

    End Function

    Private Function GetMDGDescription(pMDGDocument As XmlDocument) As MDGDescriptions
        Try
            ' A fresh description is made per file, so fields missing from Documentation keep
            ' their defaults.
            Dim myMDGDescription As New MDGDescriptions

            If pMDGDocument Is Nothing Then
                Return Nothing
            End If

            Dim myRootNode As XmlNode
            myRootNode = pMDGDocument.DocumentElement
            Dim myName As String = ""
            Dim myAlias As String = ""


            If myRootNode.Name = "MDG.Technology" Then
                For Each myNode As XmlNode In myRootNode.ChildNodes
                    If myNode.Name = "Documentation" Then

                        myName = ""
                        myAlias = ""
                        For Each myAttr As XmlAttribute In myNode.Attributes
                            Select Case myAttr.Name
                                Case "id"
                                    myMDGDescription.MDGid = myAttr.Value
                                Case cName
                                    myMDGDescription.MDGname = myAttr.Value
                                Case "alias"
                                    myMDGDescription.MDGalias = myAttr.Value
                                Case Else

                            End Select
                        Next
                        ' Only the first Documentation child is read, and a root with none also
                        ' returns Nothing.
                        Return myMDGDescription
                    End If
                Next
            Else
                ' not a MDG file being passed to us
                info("GetMDG Description - non MDG file presented")
                Return Nothing

            End If

        Catch ex As Exception
            reportException("GetMDG Description exception", ex.ToString)
        End Try
        Return Nothing

    End Function

    ' routine to open the mdg file and return in a format that we can then process
    Private Function OpenMDG(pFilename As String) As XmlDocument
        Try
            Dim myXMLDocument As XmlDocument = New XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities referenced by the
            ' file.
            myXMLDocument.XmlResolver = Nothing

            ' An empty filename returns Nothing without touching the disk.
            If pFilename <> "" Then

                If Not File.Exists(pFilename) Then
                    Return Nothing
                End If
                Try
                    myXMLDocument.Load(pFilename)
                Catch ex As Exception
                    ' Load failures are reported with the filename only and return Nothing, so
                    ' callers treat a malformed file like a missing one.
                    reportException("Exception when loading XML for file : " & pFilename)
                    Return Nothing
                End Try

                Return myXMLDocument

            End If

        Catch ex As Exception
            reportException("Open MDG file exception", ex.ToString)
        End Try
        Return Nothing

    End Function

    ' read the mdg file format and convert to a series of items
    Private Function ReadMDG(myXMLDocument As XmlDocument) As MDGDictionaries
        ' Builds element and connector dictionaries keyed by stereotype name. Stereotypes that
        ' generalise another stereotype are held back and resolved after the walk.
        Try
            Dim myMDGDictionary As MDGDictionaries = New MDGDictionaries  ' store the tagged data information

            ' temporary arraylist to store type informations as we have to merge the MDGelements arrays
            ' with the base arrays to combine the values
            Dim myMDGelementInformation As New ArrayList

            Dim nsmgr As New XmlNamespaceManager(myXMLDocument.NameTable)
            Dim myMDGisElement As Boolean = False
            Dim myMDGisConnector As Boolean = False
            nsmgr.AddNamespace("", "")


            ' get the root node of the XML document
            Dim root As XmlNode = myXMLDocument.DocumentElement


            Dim myStereotype As String = ""

            ' define our stereotyped object to use
            Dim myStereoToTypedInformation As StereotypedMDGInformation = Nothing

            ' now look to go down the document tree
            For Each n1 As XmlNode In root.ChildNodes


                If n1.Name = cLevel1 Then

                    ' now step through top level1 and extract the appropriate information
                    For Each nProfile In n1.ChildNodes()
                        For Each n2 In nProfile.childnodes()
                            If n2.name = cLevel2 Then
                                For Each n3 In n2.childnodes()
                                    If n3.name = cLevel3 Then
                                        ' Enumerating an XmlNode yields its child nodes, so this
                                        ' walks each Stereotype node.
                                        For Each n4 In n3
                                            myStereotype = ""

                                            If n4.name = cLevel4 Then
                                                ' reset the flags to ensure we have not picked up information from a previous side as it seems to
                                                ' perform some weird stuff not sure what and think that we are seeing a carriage return at the end
                                                ' of the line and confusing with a new node ?

                                                myMDGisConnector = False
                                                ' These are reset per Stereotype so a previous
                                                ' definition's AppliesTo cannot classify this one. A
                                                ' Stereotype with no recognised Apply is logged as
                                                ' unknown and not stored.
                                                myMDGisElement = False

                                                ' new defintion
                                                Dim myMetaType As String = ""
                                                Dim myBaseStereotypes As String = ""
                                                Dim myNotes As String = ""
                                                Dim mySterotypeGeneralisations As String = ""
                                                For Each nAttr As XmlAttribute In n4.attributes
                                                    Select Case nAttr.Name
                                                        Case cName
                                                            myStereotype = nAttr.Value()
                                                        Case cMetaType
                                                            myMetaType = nAttr.Value()
                                                        Case "baseStereotypes"
                                                            myBaseStereotypes = nAttr.Value()
                                                        Case "generalizes"
                                                            mySterotypeGeneralisations = nAttr.Value()
                                                        Case cNotes
                                                            myNotes = nAttr.Value()
                                                    End Select
                                                Next
                                                ' make sure we have mdg metatype filed populated which would indicate
                                                ' which type of element this is.
                                                ' based on the metatype field - store this as an array
                                                ' for both element and connectors so that we can determine what we have

                                                If mySterotypeGeneralisations <> "" Then
                                                    ' When a generalised stereotype is given, Metatype carries
                                                    ' its name, which the merge loop after the walk
                                                    ' looks up.
                                                    myMetaType = mySterotypeGeneralisations
                                                End If
                                                ' if we have  a stereotype and a baseclass
                                                If myStereotype <> "" Then
                                                    myStereoToTypedInformation = New StereotypedMDGInformation(myStereotype, myMetaType, myNotes)

                                                    If mySterotypeGeneralisations <> "" Then
                                                        ' this stereotype is inheriting from another stereotype - so can not be used by itself
                                                        ' so add to our dictionary of base types and then allow slink to automatic populate
                                                        myMDGelementInformation.Add(myStereoToTypedInformation)
                                                        ' These stereotypes skip TaggedValues and AppliesTo
                                                        ' entirely; their type comes only from the merge
                                                        ' below.
                                                        Continue For
                                                    End If

                                                End If

                                                Dim myTags As New ArrayList
                                                ' A Stereotype with no name skips tags and
                                                ' AppliesTo, leaves both flags False and is only
                                                ' logged.
                                                If myStereotype <> "" Then
                                                    For Each myNode In n4.childnodes()

                                                        If myNode.name = cLevel5 Then

                                                            For Each myInstance In myNode.childnodes
                                                                ' reset our tags
                                                                Dim myTagItem As New TagItem

                                                                For Each myData In myInstance.attributes
                                                                    Select Case myData.name
                                                                        Case cName
                                                                            myTags.Add(myData.value)
                                                                            myTagItem.tTagname = myData.value
                                                                        Case "type"
                                                                            myTagItem.tType = myData.value
                                                                        Case "description"
                                                                            myTagItem.tDescription = myData.value
                                                                        Case "unit"
                                                                            myTagItem.tUnit = myData.value
                                                                        Case "values"
                                                                            myTagItem.tValues = myData.value
                                                                        Case "default"
                                                                            myTagItem.tDefault = myData.value
                                                                    End Select
                                                                Next
                                                                myStereoToTypedInformation.TagItems.Add(myTagItem)

                                                            Next

                                                        End If

                                                        If myNode.name = cAppliesTo Then

                                                            For Each myOneEntry In myNode.childnodes

                                                                If myOneEntry.name = "Apply" Then

                                                                    For Each myAttr As XmlAttribute In myOneEntry.Attributes

                                                                        If myAttr.Name = "type" Then
                                                                            ' we could quite easy not have have elements and/or connectors in the
                                                                            ' same stereotype form definition so check that we have something which
                                                                            ' recognises.
                                                                            Try
                                                                                ' do we have a legitimate stereotype

                                                                                If VelriNex.ValidityChecks.isValidSupportedElementType(myAttr.Value) Then
                                                                                    ' Each Apply overwrites MDGType, so with several
                                                                                    ' Apply entries the last recognised type is kept.
                                                                                    myStereoToTypedInformation.MDGType = myAttr.Value
                                                                                    myMDGisElement = True

                                                                                ElseIf isValidConnectorType(myAttr.Value) Then
                                                                                    myStereoToTypedInformation.MDGType = myAttr.Value
                                                                                    myMDGisConnector = True

                                                                                Else
                                                                                    info("ReadMDG - invalid item " & myAttr.Value)
                                                                                    ' no we don't
                                                                                End If

                                                                            Catch ex As NotImplementedException
                                                                                Dim mytest As String = ex.ToString

                                                                            End Try
                                                                        End If

                                                                    Next

                                                                    For Each myProperty As XmlElement In myOneEntry.childnodes
                                                                        If myProperty.Name = "Property" Then
                                                                            Dim name = myProperty.Attributes(cName).Value
                                                                            Select Case name
                                                                                Case "_tagGroupings"
                                                                                    myStereoToTypedInformation.TagGroupings = myProperty.Attributes("value").Value
                                                                            End Select
                                                                        End If
                                                                    Next
                                                                End If
                                                            Next
                                                        End If
                                                    Next
                                                End If
                                                Try
                                                    ' Connector is tested first, so a stereotype that
                                                    ' applies to both an element type and another type
                                                    ' is stored only as a connector.
                                                    If myMDGisConnector = True Then
                                                        ' A duplicate stereotype name makes Add throw. The
                                                        ' handler reports it and the first definition stays.
                                                        myMDGDictionary.MDGConnectors.Add(myStereotype, myStereoToTypedInformation)
                                                    ElseIf myMDGisElement Then
                                                        myMDGDictionary.MDGElements.Add(myStereotype, myStereoToTypedInformation)
                                                    Else
                                                        info("ReadMDG unknown taginfo")
                                                    End If
                                                Catch ex As Exception
                                                    reportException("Add in Read MDG exception", ex.ToString)
                                                End Try

                                            End If

                                        Next

                                    End If

                                Next

                            End If

                        Next

                    Next

                End If

            Next

            ' now step through all of the records for elements and connector information and insert the element type if this does not exist but the stereotype
            ' the core is auto populated.
            For Each item As StereotypedMDGInformation In myMDGelementInformation
                ' Resolves one level per entry, in file order. A child of another held-back
                ' stereotype resolves only if that parent was added earlier in this loop. Example:
                ' B generalizes A and A applies to Class, so B is stored with MDGType Class. Only
                ' MDGElements is searched, so children of connector stereotypes are dropped.
                If myMDGDictionary.MDGElements.ContainsKey(item.Metatype) Then
                    Dim coreElement = myMDGDictionary.MDGElements.Item(item.Metatype)
                    item.MDGType = coreElement.MDGType
                    ' This Add has no local handler, so a name already in MDGElements ends ReadMDG
                    ' with Nothing.
                    myMDGDictionary.MDGElements.Add(item.StereotypedElement, item)

                End If
            Next

            Return myMDGDictionary

        Catch ex As Exception
            reportException("Read MDG exception", ex.ToString)

        End Try
        Return Nothing


    End Function

    ''' <summary>
    ''' Loads and caches the technology on first use, then makes it current. Returns False when the
    ''' name is not listed or the file cannot be opened.
    ''' </summary>
    Friend Function updateMDGData(pMDGName As String) As Boolean
        Try
            ' map from the name as supplied to the key in the store
            Dim mykey As String = getMDGKeyFromName(pMDGName)

            ' ok now have the mdgname as the key - double check that we have an entry in our store
            If MDGStore.ContainsKey(mykey) Then
                ' and if we have the entry but no values defined for the mdg store
                ' Connectors and MDGElements then there is nothing to switch to
                If MDGStore(mykey).MDGelements.count < 1 And MDGStore(mykey).MDGConnectors.count < 1 Then
                    ' A cached technology with no elements and no connectors returns True but
                    ' leaves the current dictionaries on the previous technology.
                    Return True
                End If
                currentMDGStereoTypedElementInformation = MDGStore(mykey).MDGelements()
                currentMDGStereoTypedConnectorInformation = MDGStore(mykey).MDGconnectors()
                Return True
            End If
            ' read the information and store in a dictionary that we can then read and use if
            ' we have a repeat call - otherwise don't need to re-open and read again

            Dim myFullFilename As String = getMDGFilename(mykey)
            If Not VELVIVAN_CheckFileExists(myFullFilename) Then
                Return False
            End If

            Dim myMDG As XmlDocument = OpenMDG(myFullFilename)
            If myMDG Is Nothing Then
                reportAppError("updateMDGData - unable to open filename " & myFullFilename)
                ' SystemModal keeps the box on top of other windows so it is not hidden behind the
                ' host application.
                MsgBox("Unable to open MDG file" & vbNewLine &
                            "Filename : " & myFullFilename, MsgBoxStyle.SystemModal)
                Return False
            End If

            ' store as with the mdgname as key
            Dim myMDGDictionaries As MDGDictionaries = ReadMDG(myMDG)
            If myMDGDictionaries Is Nothing Then
                Return False
            End If
            MDGStore.Add(mykey, myMDGDictionaries)
            currentMDGStereoTypedElementInformation = MDGStore(mykey).MDGelements()
            currentMDGStereoTypedConnectorInformation = MDGStore(mykey).MDGconnectors()
            Return True
        Catch ex As Exception
            reportException("updateMDGData exception", ex.ToString)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Unlike updateMDGData, a cached technology is made current here even when its dictionaries
    ''' are empty.
    ''' </summary>
    Friend Function setMDG(pMDGName As String) As Boolean
        Try
            ' map from the name as supplied to the key in the store
            Dim mykey As String = getMDGKeyFromName(pMDGName)

            ' ok now have the mdgname as the key - double check that we have an entry in our store
            If MDGStore.containskey(mykey) Then
                currentMDGStereoTypedElementInformation = MDGStore(mykey).MDGelements()
                currentMDGStereoTypedConnectorInformation = MDGStore(mykey).MDGconnectors()

                Return True
            End If
            ' no we don't so we have to attempt to read the details
            ' this also inserts into the mdg store if all goes well
            Return updateMDGData(pMDGName)
        Catch ex As Exception
            reportException("setMDG exception", ex.ToString)
        End Try
        Return False
    End Function

    ' procedure to map from stereotyped element in the mdg to the specific underlying
    ' element type such as class, interface etc etc
    Friend Function CoreElementForMDGElementType(pMDG As String, pMDGType As String) As String
        ' Only reads the cache, so a technology not yet loaded by setMDG or updateMDGData gives
        ' "". It also makes that technology's elements current as a side effect.
        Try
            Dim myKey As String = getMDGKeyFromName(pMDG)
            ' check we did have a key value which is feasible
            If myKey <> "" Then

                If MDGStore.containskey(myKey) Then
                    currentMDGStereoTypedElementInformation = MDGStore(myKey).MDGelements()
                    ' now determine information if we have element information that we want
                    ' first find if we have an entry for this mdg element or not.
                    If currentMDGStereoTypedElementInformation.ContainsKey(pMDGType) Then
                        Dim coreInformation As StereotypedMDGInformation
                        coreInformation = currentMDGStereoTypedElementInformation(pMDGType)
                        Return coreInformation.MDGType
                    End If
                End If
            End If
        Catch ex As Exception
            reportException("CoreElementForMDGElementType exception", ex.ToString)
        End Try

        Return ""
    End Function

    Friend Function StereotypeForMDGElementType(pMDG As String, pMDGType As String) As String
        Try
            Dim myKey As String = getMDGKeyFromName(pMDG)

            If myKey <> "" Then
                ' MDGStore is indexed without ContainsKey, so a technology not yet loaded throws,
                ' is reported and gives "". This also replaces the current element dictionary.
                currentMDGStereoTypedElementInformation = MDGStore(myKey).MDGelements()
                ' now determine information if we have element information that we want
                ' first find if we have an entry for this mdg element or not.
                If currentMDGStereoTypedElementInformation.ContainsKey(pMDGType) Then
                    Dim coreInformation As StereotypedMDGInformation
                    coreInformation = currentMDGStereoTypedElementInformation(pMDGType)
                    Return coreInformation.MDGType
                End If
            End If
        Catch ex As Exception
            reportException("StereotypeForMDGElementType exception", ex.ToString)
        End Try

        Return ""
    End Function

    Private Sub removeMDG(pMDG As String)
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Function isValidConnectorType(p1 As String) As Boolean
        ' Always True. ReadMDG relies on the element check running first so element types are not
        ' taken as connectors.
        Return True
    End Function

    Friend Function CoreConnectorForMDGConnectorType(pMDG As String, pMDGType As String) As String
        Try
            ' Only reads the cache, and makes that technology's connectors current as a side
            ' effect.
            Dim myKey As String = getMDGKeyFromName(pMDG)
            ' check we did have ae key value which is feasible
            If myKey <> "" Then
                If MDGStore.containskey(myKey) Then
                    currentMDGStereoTypedConnectorInformation = MDGStore(myKey).MDGconnectors()
                    ' now determine information if we have element information that we want
                    ' first find if we have an entry for this mdg element or not.
                    If currentMDGStereoTypedConnectorInformation.ContainsKey(pMDGType) Then
                        Dim coreInformation As StereotypedMDGInformation
                        coreInformation = currentMDGStereoTypedConnectorInformation(pMDGType)
                        Return coreInformation.MDGType
                    End If
                End If
            End If
        Catch ex As Exception
            reportException("CoreConnectorForMDGElementType exception", ex.ToString)
        End Try

        Return ""
    End Function


End Module
