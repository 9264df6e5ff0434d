' The test runner: runs every Public Sub named Test* in this assembly (or those whose names contain
' an argument), answers the modal dialogs the screens open from a queue of replies, and ends with
' "N passed, N failed".
Imports System.Reflection
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon

Public Module Harness
    ''' <summary>Replies to the next dialogs: "Yes"/"No"/"OK"/"Cancel" press that button, "=text" types
    ''' text into an input box, "save:path" picks a file; an Action(Of Form) handles any other form.</summary>
    Public ReadOnly Replies As New Queue(Of Object)
    ''' <summary>The texts of the dialogs answered, in order.</summary>
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    <STAThread>
    Public Sub Main(ByVal args() As String)
        Host.Program.Open(If(Environment.GetEnvironmentVariable("TALLE_TEST_DB"), "talle_test"))
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, AddressOf Answer
        t.Start()
        Dim passed, failed As Integer
        For Each m In GetType(Harness).Assembly.GetTypes().SelectMany(Function(x) x.GetMethods()).Where(Function(x) x.IsStatic AndAlso x.Name.StartsWith("Test")).OrderBy(Function(x) x.Name)
            If args.Length > 0 AndAlso Not args.Any(Function(a) m.Name.Contains(a)) Then Continue For
            Replies.Clear() : Seen.Clear()
            Try
                m.Invoke(Nothing, Nothing)
                passed += 1 : Console.WriteLine("ok   " & m.Name)
            Catch ex As Exception
                failed += 1 : Console.WriteLine("FAIL " & m.Name & ": " & If(ex.InnerException, ex).ToString())
            Finally
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray() : f.Dispose() : Next
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Environment.Exit(If(failed > 0, 1, 0))
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not f.Modal Then Continue For
            Dim field = f.GetType().GetField("msgbox_text", Flags)
            Seen.Add(If(field IsNot Nothing, CStr(field.GetValue(f)), f.Text))
            Dim reply As Object = If(Replies.Count > 0, Replies.Dequeue(), "Cancel")
            If TypeOf reply Is Action(Of Form) Then
                CType(reply, Action(Of Form))(f)
            ElseIf reply.StartsWith("=") Then
                f.Controls.OfType(Of TextBox)().First().Text = Mid(reply, 2)
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
            ElseIf reply.StartsWith("save:") Then
                f.Controls.OfType(Of ComboBox)().ElementAt(1).Text = Mid(reply, 6)
                f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
            Else
                f.DialogResult = [Enum].Parse(GetType(DialogResult), reply)
            End If
        Next
    End Sub

    Public Sub Check(ByVal ok As Boolean, ByVal what As String)
        If Not ok Then Throw New Exception("expected: " & what)
    End Sub

    ''' <summary>Runs a statement with @p0, @p1 ... as its values.</summary>
    Public Sub Sql(ByVal text As String, ParamArray values() As Object)
        Command(text, values).ExecuteNonQuery()
    End Sub

    Public Function Scalar(ByVal text As String, ParamArray values() As Object) As Object
        Return Command(text, values).ExecuteScalar()
    End Function

    Private Function Command(ByVal text As String, values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(text, myCon)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>Opens the list screen the way the host does and returns it.</summary>
    Public Function OpenList(Optional ByVal kiosk As Boolean = False) As talleRio.frmCashList
        Dim user As New pelnodexVarSetup.clsVarSetup.userRecord
        user.ID = "tester"
        Call New talleRio.clsCashAuth().CashList(user, kiosk)
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of talleRio.frmCashList)().Last()
    End Function

    ''' <summary>Calls a member of the form (an event handler) by name.</summary>
    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Flags).Invoke(target, args)
    End Function

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Flags).GetValue(target)
    End Function
End Module
