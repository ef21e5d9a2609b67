''' <summary>
''' Answers, in order, the modal dialogs that a menu handler opens, from a WinForms timer, and
''' records what each one said. A dialog left without an answer is closed, so no test blocks.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public Said As New List(Of String)
    Private mAnswers As Queue(Of Action(Of Form))
    Private mSeen As New List(Of Form)
    Private WithEvents mTimer As New Timer

    Public Sub New(ByVal ParamArray answers() As Action(Of Form))
        mAnswers = New Queue(Of Action(Of Form))(answers)
        mTimer.Interval = 50
        mTimer.Start()
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        Dim f As Form

        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If f.Modal AndAlso Not mSeen.Contains(f) Then
                mSeen.Add(f)
                If f.GetType.Name = "MessageBoxForm" Then
                    Said.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Else
                    Said.Add(f.Text)
                End If
                If mAnswers.Count > 0 Then
                    mAnswers.Dequeue()(f)
                Else
                    f.Close()
                End If
            End If
        Next f
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub

    ''' <summary>
    ''' Types text into the dialog's text box, or picks a file in a file dialog, and accepts.
    ''' </summary>
    Public Shared Function Type(ByVal text As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim c As Control = Find(Of TextBox)(f, Nothing)
                   If c Is Nothing Then c = Find(Of ComboBox)(f, Nothing)
                   c.Text = text
                   Press("OK")(f)
                   Press("Open")(f)
               End Sub
    End Function

    Public Shared Function Press(ByVal buttonText As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim b As Button = Find(Of Button)(f, buttonText)
                   If b IsNot Nothing Then b.PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The first control of type T (an editable one, for a combo box) with that text, or with any
    ''' text when text is Nothing.
    ''' </summary>
    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal text As String) As T
        Dim c As Control
        Dim found As T

        For Each c In parent.Controls
            If TypeOf c Is T AndAlso (text Is Nothing OrElse c.Text = text) AndAlso Not (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList) Then
                Return CType(c, T)
            End If
            found = Find(Of T)(c, text)
            If found IsNot Nothing Then Return found
        Next c
        Return Nothing
    End Function
End Class

''' <summary>
''' Drives frmMLRelate as a user does: through its menus, reading the report on the tab that the
''' handler shows.
''' </summary>
Public Module Ui
    Public Function DataFile(ByVal name As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    Public Function NewMainWindow() As frmMLRelate
        Dim frm As New frmMLRelate
        frm.Show()
        Return frm
    End Function

    Public Sub ClickMenu(ByVal frm As frmMLRelate, ByVal ParamArray path() As String)
        Dim items As Menu = frm.Menu
        Dim item As MenuItem = Nothing
        Dim name As String

        For Each name In path
            item = items.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = name)
            items = item
        Next name
        item.PerformClick()
    End Sub

    Public Function OpenFile(ByVal frm As frmMLRelate, ByVal name As String) As Dialogs
        Dim d As New Dialogs(Dialogs.Type(DataFile(name)))
        ClickMenu(frm, "File", "Open")
        Return d
    End Function

    ''' <summary>
    ''' The text of the report on the selected tab, with its line ends as vbLf.
    ''' </summary>
    Public Function Shown(ByVal frm As frmMLRelate) As String
        Return TabsOf(frm).SelectedTab.Controls(0).Text.Replace(vbCr, "")
    End Function

    Public Function TabsOf(ByVal frm As frmMLRelate) As TabControl
        Return CType(frm.Controls(0), TabControl)
    End Function

    ''' <summary>
    ''' Writes GENEPOP text to a file and reads its first population as a baseline sample.
    ''' </summary>
    Public Function Sample(ByVal genepop As String) As kalinowski_library.GenotypesInSample_WithNulls
        Dim path As String = IO.Path.GetTempFileName
        Dim GD As New kalinowski_library.CGENEPOPGenotypes
        Dim s As New kalinowski_library.GenotypesInSample_WithNulls

        IO.File.WriteAllText(path, genepop)
        Assert.True(GD.ReadGENEPOPFile(path))
        s.ReadDataFromGENEPOPFile_SinglePopulation(GD, 0, path)
        Return s
    End Function
End Module
