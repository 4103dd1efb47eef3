' A small replacement written for this project for the script control that runs form and button
' scripts, doing the work through the Jint JavaScript interpreter: JScript runs for real, with the
' objects given by AddObject visible to the script. There is no VBScript interpreter here: VBScript
' code fails as a script error would. Only the members the project calls.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Jint
Imports Jint.Native

Public Class ScriptControl

    Private mEngine As Engine
    Private mCode As String = ""

    Public Property Language As String = ""
    Public Property AllowUI As Boolean
    ''' <summary>The last script error; filled before a failed call raises its exception.</summary>
    Public ReadOnly Property [Error] As New [Error]

    ''' <summary>Drops the code and the objects added so far.</summary>
    Public Sub Reset()
        mEngine = Nothing
        mCode = ""
        [Error].Clear()
    End Sub

    ''' <summary>Makes obj visible to the script as name; with addMembers also its members, unqualified.</summary>
    Public Sub AddObject(name As String, obj As Object, Optional addMembers As Boolean = False)
        Dim lEngine As Engine = GetEngine()
        lEngine.SetValue(name, obj)
        If addMembers AndAlso obj IsNot Nothing Then
            Dim lAdd As JsValue = lEngine.Evaluate("(function (o, n) { Object.defineProperty(this, n, { configurable: true," &
                " get: function () { var v = o[n]; return typeof v === 'function' ? v.bind(o) : v; }," &
                " set: function (x) { o[n] = x; } }); })")
            Dim lObj As JsValue = lEngine.GetValue(name)
            For Each m As Reflection.MemberInfo In obj.GetType().GetMembers()
                If (TypeOf m Is Reflection.PropertyInfo OrElse (TypeOf m Is Reflection.MethodInfo AndAlso Not CType(m, Reflection.MethodInfo).IsSpecialName)) AndAlso
                    Not lEngine.Global.HasProperty(m.Name) Then
                    lEngine.Invoke(lAdd, lObj, m.Name)
                End If
            Next
        End If
    End Sub

    ''' <summary>Adds code to the script and runs its global statements.</summary>
    Public Sub AddCode(code As String)
        mCode = code
        Execute(Function(e) e.Execute(code))
    End Sub

    ''' <summary>Calls the script's procedure and returns its result as a .NET value.</summary>
    Public Function Run(procedureName As String, ParamArray parameters() As Object) As Object
        Return Execute(Function(e)
                           If e.GetValue(procedureName).IsUndefined() Then Throw New MissingMethodException("Procedure '" & procedureName & "' is not defined")
                           Return e.Invoke(procedureName, parameters).ToObject()
                       End Function)
    End Function

    Private Function GetEngine() As Engine
        If mEngine Is Nothing Then
            Dim lOptions As New Options
            lOptions.SetTypeResolver(New Jint.Runtime.Interop.TypeResolver With {.MemberNameComparer = StringComparer.OrdinalIgnoreCase})
            mEngine = New Engine(lOptions)
        End If
        Return mEngine
    End Function

    Private Const E_FAIL As Integer = &H80004005

    ' Runs one step on the engine; a failure fills Error and is raised as the control's exception.
    Private Function Execute(work As Func(Of Engine, Object)) As Object
        [Error].Clear()
        Dim lDescription As String, lLine As Integer, lColumn As Integer, lSource As String
        If Not String.Equals(Language, "JScript", StringComparison.OrdinalIgnoreCase) Then
            [Error].Fill("No interpreter for '" & Language & "' scripts here: only JScript runs", "ScriptControl", 0, 0, "")
            Throw New COMException([Error].Description, E_FAIL)
        End If
        Try
            Return work(GetEngine())
        Catch ex As Runtime.JavaScriptException
            ' the place is in the message of a syntax error, else in the script's stack trace
            Dim lAt As Match = Regex.Match(ex.Message & " " & ex.JavaScriptStackTrace, ":(\d+):(\d+)")
            lDescription = ex.Message
            lSource = If(ex.Error.IsObject() AndAlso ex.Error.AsObject().Get("name").ToString() = "SyntaxError", "JScript compilation error", "JScript runtime error")
            If lAt.Success Then lLine = CInt(lAt.Groups(1).Value) : lColumn = CInt(lAt.Groups(2).Value)
        Catch ex As Exception
            lDescription = ex.Message : lSource = "JScript runtime error"
        End Try
        Dim lLines() As String = mCode.Split(ChrW(10))
        [Error].Fill(lDescription, lSource, lLine, lColumn, If(lLine > 0 AndAlso lLine <= lLines.Length, lLines(lLine - 1).TrimEnd(ChrW(13)), ""))
        Throw New COMException(lDescription, E_FAIL)
    End Function

End Class

''' <summary>The class the project makes with New; it is the control itself.</summary>
Public Class ScriptControlClass
    Inherits ScriptControl
End Class

''' <summary>Details of the last script error of a ScriptControl.</summary>
Public Class [Error]
    Public ReadOnly Property Description As String = ""
    Public ReadOnly Property Source As String = ""
    Public ReadOnly Property Line As Integer
    Public ReadOnly Property Column As Integer
    Public ReadOnly Property Text As String = ""
    Public ReadOnly Property HelpFile As String = ""
    Public ReadOnly Property HelpContext As Integer

    Friend Sub Fill(description As String, source As String, line As Integer, column As Integer, text As String)
        _Description = description : _Source = source : _Line = line : _Column = column : _Text = text
    End Sub

    Friend Sub Clear()
        Fill("", "", 0, 0, "")
    End Sub
End Class
