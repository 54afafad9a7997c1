Imports System.Reflection
Imports BS_AircraftListConfigurer

' Drives the real BS_ALCFormMain as a user would: it clicks the form's buttons, and a timer
' answers each message box and the file dialog in turn from a queue of replies, keeping the text
' of every message shown.
Friend NotInheritable Class Driver
    Implements IDisposable

    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Public ReadOnly Form As BS_ALCFormMain
    Public ReadOnly Messages As New List(Of String)
    ' A DialogResult answers a message box, a String is the path typed into the file dialog.
    Private ReadOnly Replies As New Queue(Of Object)
    Private WithEvents Clock As New Timer With {.Interval = 20}

    ' Unless a test keeps what an earlier save stored, the settings are cleared as on first use.
    Public Sub New(Optional ByVal firstUse As Boolean = True)
        If firstUse Then
            Settings.SelectedINILocation = ""
            Settings.SelectedOption = ""
        End If
        Form = New BS_ALCFormMain()
        Form.Show()
        Clock.Start()
    End Sub

    ' My.Settings of the program under test.
    Public Shared ReadOnly Property Settings() As Object
        Get
            Return GetType(BS_ALCFormMain).Assembly.GetType("BS_AircraftListConfigurer.My.MySettings").GetProperty("Default").GetValue(Nothing)
        End Get
    End Property

    Public Function Ctl(Of T)(ByVal name As String) As T
        Return CType(GetType(BS_ALCFormMain).GetProperty(name, Hidden).GetValue(Form), T)
    End Function

    Public ReadOnly Property Grid() As DataGridView
        Get
            Return Ctl(Of DataGridView)("ALCDataGridView1")
        End Get
    End Property

    Public Property ChangeMade() As Boolean
        Get
            Return CBool(GetType(BS_ALCFormMain).GetField("ChangeMade", Hidden).GetValue(Form))
        End Get
        Set(ByVal value As Boolean)
            GetType(BS_ALCFormMain).GetField("ChangeMade", Hidden).SetValue(Form, value)
        End Set
    End Property

    ' The fields checked in the list, in alphabetical order.
    Public Function Checked() As String()
        Return Ctl(Of CheckedListBox)("ALCCheckedListBox1").CheckedItems.Cast(Of Object).Select(Function(item) item.ToString()).OrderBy(Function(f) f).ToArray()
    End Function

    ' The visible grid columns, left to right.
    Public Function Shown() As String()
        Return Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText).ToArray()
    End Function

    Public Sub Click(ByVal button As String, ByVal ParamArray answers() As Object)
        For Each answer As Object In answers
            Replies.Enqueue(answer)
        Next
        Ctl(Of Button)(button).PerformClick()
    End Sub

    ' Chooses an installation type, if one is named, and reads the file through Select INI File,
    ' first going to its folder: Mono's dialog refuses a file while the folder it shows is gone.
    Public Sub Open(ByVal path As String, ByVal installOption As String, ByVal ParamArray answers() As Object)
        If installOption IsNot Nothing Then Ctl(Of RadioButton)(installOption).Checked = True
        Click("SelectINIFile", New Object() {IO.Path.GetDirectoryName(path), path}.Concat(answers).ToArray())
    End Sub

    ' Clicks a field in the Aircraft List Fields, which selects it and toggles its check.
    Public Sub Toggle(ByVal field As String)
        Dim list As CheckedListBox = Ctl(Of CheckedListBox)("ALCCheckedListBox1")
        Dim index As Integer = list.Items.IndexOf(field)
        list.SelectedIndex = index
        list.SetItemChecked(index, Not list.GetItemChecked(index))
    End Sub

    Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
        For Each open As Form In Application.OpenForms
            If open.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(open.GetType().GetField("msgbox_text", Hidden).GetValue(open)))
                open.DialogResult = If(Replies.Count > 0, CType(Replies.Dequeue(), DialogResult), DialogResult.OK)
                Exit For
            ElseIf open.GetType().Name = "DialogForm" Then
                Dim dialog As FileDialog = Ctl(Of FileDialog)("ALCOpenFileDialog1")
                CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(dialog), ComboBox).Text = CStr(Replies.Dequeue())
                CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(dialog), Button).PerformClick()
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
        Form.Dispose()
    End Sub

End Class
