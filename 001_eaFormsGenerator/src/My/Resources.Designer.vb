Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("eaFormsGenerator.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  The icon of the generated forms (a blank placeholder).
        '''</summary>
        Friend ReadOnly Property EX() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("EX"), Global.System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
