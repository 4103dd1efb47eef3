' Exposes a data grid's DGDefinition, copied from its ControlDefinition, and a Text value fixed at
' NOTSET as property-grid properties. save returns Nothing and does not call the base save.
Imports System.ComponentModel

Friend Class CSD_DataGrid
    Inherits CSD
    Implements I_CSD


    <Description("Display text"), Category("Data")> Public Property Text() As String

    <Category("Datagrid")> Public Property DGDefinition() As FDCD.DGDefinition

    Private _FD As FormDefinition

    Public Sub New(ByVal pCd As ControlDefinition, ByVal pFD As FormDefinition)
        MyBase.New(pCd)
        Text = "NOTSET"
        DGDefinition = pCd.DGDefinition
        _FD = pFD
    End Sub

    Public Overrides Function save() As ControlDefinition Implements I_CSD.save

        Return Nothing
    End Function
End Class
