''' <summary>
''' Records one panel with its ID, the item it serves and whether it sits on a form or a tab.
''' </summary>
Friend Class FG_PanelInfo
    Friend PanelID As UInteger = 0
    Friend Panel As FG_Panel = Nothing               'links to the FG_Panel object
    Friend ItemID As Integer                        'links to the item id (and category type in containertype)
    Friend ContainerType As PanelContainer          'needed to distinguish item types

    ''' <summary>
    ''' NotSet is zero, so an instance from the parameterless constructor has NotSet, PanelID 0 and
    ''' Panel Nothing.
    ''' </summary>
    Public Enum PanelContainer
        NotSet
        Form
        Tab
    End Enum


    Public Sub New(ByVal pPid As UInteger, ByVal pPanel As FG_Panel, ByVal pEAItemID As Integer, ByVal pContainerType As PanelContainer)
        PanelID = pPid
        Panel = pPanel
        ItemID = pEAItemID
        containerType = pContainerType
    End Sub
    '*****************************************************************************
    ''' <summary>
    ''' dummy constructor for dimensioning a list
    ''' </summary>
    ''' <remarks></remarks>
    '*****************************************************************************
    Public Sub New()
    End Sub
End Class
