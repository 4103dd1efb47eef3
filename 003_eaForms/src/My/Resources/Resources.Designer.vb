Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("eaForms.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property A1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("A1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property A11() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("A11", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;h2&gt;Add Controls&lt;/h2&gt;
        '''&lt;ul&gt;
        '''	&lt;li&gt;Add a new control by dragging &amp;quot;Controls&amp;quot; from the corresponding &amp;quot;Profile&amp;quot; menu item
        '''	&lt;li&gt;
        '''	&lt;li&gt;Click &amp;quot;Apply to &amp;quot; to update the current form
        '''	&lt;li&gt;
        '''	&lt;li&gt;Click &amp;quot;Apply ALL to &amp;quot; to update the current form and all its MDG siblings 
        '''	&lt;li&gt;
        '''&lt;ul&gt;
        '''	Add new controls by dragging elements from the Profile menu on the form. Click one of the buttons &amp;quot;Apply to &amp;quot; to update th [The rest of the string is omitted in this representation.]
        '''.
        '''</summary>
        Friend ReadOnly Property AddControlsInfo() As String
            Get
                Return ResourceManager.GetString("AddControlsInfo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;html&gt;
        '''  &lt;head&gt;
        '''    &lt;style type=&quot;text/css&quot;&gt;
        '''		body {
        '''			font-family: &quot;Verdana&quot;;
        '''			font-size: 10.5pt;                   
        '''|            color:#3A7CBB                      
        '''		}
        '''	&lt;/style&gt;
        '''    &lt;script type=&quot;text/javascript&quot; language=&quot;javascript&quot;&gt;
        '''		// script
        '''  &lt;/script&gt;
        '''  &lt;/head&gt;
        '''  &lt;body&gt;
        '''&lt;div align=center&gt;
        '''	&lt;table style=&quot;width:80%&quot;&gt;
        '''	&lt;tr&gt;						
        '''		&lt;td&gt;
        '''			&lt;img src=&quot;eaFormsLogoss.png&quot; style=&quot;border: 1px solid #336699; width: 25px;height: 25px; align:center&quot;&gt;
        '''		&lt;/td&gt;
        '''		&lt;td&gt;
        '''		&lt;i&gt;The figures show relations between &lt;i&gt;simplified Entit [The rest of the string is omitted in this representation.]
        '''.
        '''</summary>
        Friend ReadOnly Property eaFormsLogoReferenceImport() As String
            Get
                Return ResourceManager.GetString("eaFormsLogoReferenceImport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property EX() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("EX", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;h2&gt;FORM DESIGNER&lt;/h2&gt;
        '''&lt;ul&gt;
        '''	&lt;li&gt;Select a form from the selection lists above the properties panel
        '''	&lt;li&gt;Edit form properties and add controls by dragging elements from  an &amp;quot;Profile&amp;quot; below &amp;quot;Add Controls&amp;quot;
        '''	&lt;li&gt;Apply your changes to the model with one of the &amp;quot;Apply&amp;quot; buttons below &amp;quot;Save/Apply&amp;quot;
        '''	&lt;li&gt;Save your forms by selecting &amp;quot;save form&amp;quot; from the contextual menu (right-click)
        '''&lt;/ul&gt;
        '''.
        '''</summary>
        Friend ReadOnly Property FormDesignerInfo() As String
            Get
                Return ResourceManager.GetString("FormDesignerInfo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;h2&gt;FORM DESIGNER&lt;/h2&gt;
        '''&lt;ul&gt;
        '''	&lt;li&gt;Select a form from the selection lists above the properties panel
        '''	&lt;li&gt;Edit properties &amp;#38; add controls by dragging elements from an &amp;quot;Profile&amp;quot; below &amp;quot;Add Controls&amp;quot;
        '''	&lt;li&gt;Apply your changes to the model with one of the &amp;quot;Apply&amp;quot; buttons below &amp;quot;Save/Apply&amp;quot;
        '''	&lt;li&gt;Save your forms by selecting &amp;quot;save form&amp;quot; from the contextual menu (right-click)
        '''&lt;/ul&gt;
        '''&lt;h2&gt;Tagged Values Editor&lt; [The rest of the string is omitted in this representation.]
        '''.
        '''</summary>
        Friend ReadOnly Property InfoWarning1() As String
            Get
                Return ResourceManager.GetString("InfoWarning1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LicenceAgreement() As String
            Get
                Return ResourceManager.GetString("LicenceAgreement", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property Model() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Model", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property Model2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Model2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property OpenPackage() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OpenPackage", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Ressource vom Typ System.Drawing.Icon ähnlich wie (Symbol).
        '''</summary>
        Friend ReadOnly Property P1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("P1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property Support() As String
            Get
                Return ResourceManager.GetString("Support", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
