Imports System.Reflection

''' <summary>
''' Drives the programs' forms as a user would: while an action runs, a timer on the test's thread
''' answers each message box and file dialog that the action opens.
''' </summary>
Module UI
    ''' <summary>"caption|text" of every message box met, in order.</summary>
    Public Seen As New List(Of String)
    Private Replies As New List(Of String)

    ''' <summary>
    ''' Runs act. A file dialog takes the next reply that is a path ("" cancels it); a message box
    ''' takes the next reply that is a button name ("Yes", "No", "OK"), or else its first button.
    ''' </summary>
    Sub Run(act As Action, ParamArray answers() As String)
        Replies = New List(Of String)(answers)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, AddressOf Answer
        t.Start()
        Try
            act()
        Finally
            t.Dispose()
        End Try
    End Sub

    Private Function TakeReply(isPath As Boolean) As String
        Dim r = Replies.FirstOrDefault(Function(x) (x = "" OrElse x.StartsWith("/")) = isPath)
        If r IsNot Nothing Then Replies.Remove(r)
        Return r
    End Function

    Private Sub Answer(sender As Object, e As EventArgs)
        ' The last form opened is the one that is waiting for the user.
        Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible)
        If f Is Nothing Then Return
        If f.GetType().Name = "MessageBoxForm" Then
            Seen.Add(f.Text & "|" & CStr(Field(f, "msgbox_text")))
            Dim want = TakeReply(False)
            Dim buttons = CType(Field(f, "buttons"), Button()).Where(Function(b) b IsNot Nothing)
            Dim hit = buttons.FirstOrDefault(Function(b) b.Text = want)
            Later(f, AddressOf If(hit, buttons.First()).PerformClick)
        ElseIf f.GetType().Name = "DialogForm" Then
            Dim dlg = Field(f, "owner")
            Dim path = TakeReply(True)
            If String.IsNullOrEmpty(path) Then
                Later(f, AddressOf CType(Field(dlg, "cancelButton"), Button).PerformClick)
            Else
                CType(Field(dlg, "fileNameComboBox"), ComboBox).Text = path
                Later(f, AddressOf CType(Field(dlg, "openSaveButton"), Button).PerformClick)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clicks after the timer's handler has returned, so that the next box the click opens is
    ''' answered too.
    ''' </summary>
    Private Sub Later(f As Form, click As Action)
        f.BeginInvoke(click)
    End Sub

    ''' <summary>A field or WithEvents control of obj, public or not, declared on its type or a base.</summary>
    Function Field(obj As Object, name As String) As Object
        Dim t = obj.GetType()
        Const All = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        Do While t IsNot Nothing
            Dim f = t.GetField(name, All)
            If f IsNot Nothing Then Return f.GetValue(obj)
            Dim p = t.GetProperty(name, All)
            If p IsNot Nothing Then Return p.GetValue(obj)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(obj.GetType().Name, name)
    End Function

    ''' <summary>Puts text in a grid cell and sends the grid a key press, as typing there does.</summary>
    Sub Enter(grid As DataGridView, col As Integer, row As Integer, text As String)
        grid(col, row).Value = text
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New KeyEventArgs(Keys.D0)})
    End Sub

    ''' <summary>The numbers in the report's lines after the heading, up to a dashed line.</summary>
    Function Rows(report As String, heading As String) As Double()()
        Return File.ReadAllLines(report).SkipWhile(Function(l) l <> heading).Skip(1).
            TakeWhile(Function(l) Not l.StartsWith("---")).
            Select(Function(l) l.Split(","c).Select(Function(x) Val(x)).ToArray()).ToArray()
    End Function

    ''' <summary>The open form of type T (the one the program showed last).</summary>
    Function Open(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>A new empty folder with a dot in its name, so that a name cut at the wrong dot shows.</summary>
    Function NewDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "eq.test" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>Closes what a test left open and forgets the message boxes seen.</summary>
    Sub Reset()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Seen.Clear()
    End Sub
End Module
