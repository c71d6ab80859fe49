' Stand-in for MSScriptControl.ScriptControl, the Windows (COM) script control that 001's RunScript
' (ModCabinetSizing.Scripts.vb) hands a feature's VBScript to. There is no COM and no VBScript engine here: the
' control keeps the objects and code it is given, checks that the procedure asked for is declared in that
' code, and runs nothing, so the sizing run goes on without the script's drawing.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace MSScriptControl

    <ProgId("MSScriptControl.ScriptControl")>
    Public Class ScriptControl
        Private ReadOnly _objects As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _procedures As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _code As New System.Text.StringBuilder

        ''' <summary>Script language name, e.g. "VBScript"; code can only be added once it is set.</summary>
        Public Property Language As String = ""

        ''' <summary>Longest run of one call in milliseconds (kept; nothing runs).</summary>
        Public Property Timeout As Integer = 10000

        ''' <summary>The code added so far.</summary>
        Public ReadOnly Property Code As String
            Get
                Return _code.ToString()
            End Get
        End Property

        ''' <summary>Names an object for the script; a name can be added once.</summary>
        Public Sub AddObject(name As String, obj As Object, Optional addMembers As Boolean = False)
            If _objects.ContainsKey(name) Then
                Throw New ArgumentException("Name '" & name & "' is already in use")
            End If
            _objects.Add(name, obj)
        End Sub

        ''' <summary>Adds script code and notes the Sub and Function names it declares.</summary>
        Public Sub AddCode(code As String)
            If Language = "" Then Throw New InvalidOperationException("Language property not set")
            _code.AppendLine(code)
            For Each m As Match In Regex.Matches(code, "^\s*(?:(?:Public|Private)\s+)?(?:Sub|Function)\s+(\w+)",
                                                 RegexOptions.IgnoreCase Or RegexOptions.Multiline)
                _procedures.Add(m.Groups(1).Value)
            Next
        End Sub

        ''' <summary>Calls a procedure of the added code. It must be declared; no engine runs its body here.</summary>
        Public Function Run(procedureName As String, ParamArray parameters As Object()) As Object
            If Not _procedures.Contains(procedureName) Then
                Throw New MissingMethodException("Procedure '" & procedureName & "' not found in the script code")
            End If
            Return Nothing
        End Function

        ''' <summary>Drops every object and all code.</summary>
        Public Sub Reset()
            _objects.Clear()
            _procedures.Clear()
            _code.Clear()
        End Sub
    End Class

End Namespace
