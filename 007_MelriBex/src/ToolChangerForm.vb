''' <summary>
''' The tool changer: which of the ToolCount slots hold a tool (Active), the tool in the spindle
''' (CurrentTool), and the six references G54..G59 (index 0..5) of which GReferenceIndex is the
''' one in use. The tools the loaded G-code uses are MainForm's ToolsArray and FirstTool. Setting NewTool to another tool than CurrentTool
''' raises ToolChanging; the main form then runs the change.
''' </summary>
Public Class ToolChangerForm
    Inherits System.Windows.Forms.Form

    Public Structure ToolStructure
        Public Active As Boolean
    End Structure

    Public Tools(MainModule.MaxToolNumber) As ToolStructure
    Public ToolCount As Integer = 8
    Public CurrentTool As Integer
    ''' <summary>A change asked for by hand (tool list), not by the running G-code.</summary>
    Public FreeLoading As Boolean
    Public GReferenceIndex As Integer
    Public GReferenceXA(5) As Single, GReferenceYA(5) As Single, GReferenceZA(5) As Single

    Public Event ToolChanging()

    Private NewToolValue As Integer
    Private WithEvents ToolList As New CheckedListBox
    Private WithEvents OKButton As New Button
    Private CountT As New NumericUpDown

    Public Sub New()
        Text = My.Application.Info.Title & " - Tools"
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 420)
        CountT.SetBounds(10, 10, 80, 30) : CountT.Minimum = 1 : CountT.Maximum = MainModule.MaxToolNumber
        ToolList.SetBounds(10, 50, 240, 310) : ToolList.CheckOnClick = True
        OKButton.SetBounds(150, 370, 100, 40) : OKButton.Text = "OK"
        Controls.AddRange(New Control() {CountT, ToolList, OKButton})
        AcceptButton = OKButton
    End Sub

    Public ReadOnly Property ToolChangerEnabled() As Boolean
        Get
            ' The changer needs the router, its setting and the tool changer option of the
            ' activation code.
            Return Status.CNCType = CNCTypeFlag.Router AndAlso Status.RouterToolChanger AndAlso Status.ToolChangerActive
        End Get
    End Property

    Public Property NewTool() As Integer
        Get
            Return NewToolValue
        End Get
        Set(ByVal Value As Integer)
            NewToolValue = Value
            If Value <> CurrentTool Then RaiseEvent ToolChanging()
        End Set
    End Property

    Public Property GReferenceX() As Single
        Get
            Return GReferenceXA(GReferenceIndex)
        End Get
        Set(ByVal Value As Single)
            GReferenceXA(GReferenceIndex) = Value
        End Set
    End Property

    Public Property GReferenceY() As Single
        Get
            Return GReferenceYA(GReferenceIndex)
        End Get
        Set(ByVal Value As Single)
            GReferenceYA(GReferenceIndex) = Value
        End Set
    End Property

    Public Property GReferenceZ() As Single
        Get
            Return GReferenceZA(GReferenceIndex)
        End Get
        Set(ByVal Value As Single)
            GReferenceZA(GReferenceIndex) = Value
        End Set
    End Property

    Public ReadOnly Property FirstTool() As Integer
        Get
            Return MainForm.FirstTool
        End Get
    End Property

    ''' <summary>False when the G-code uses a tool whose slot is not active.</summary>
    Public Function ToolsOK() As Boolean
        For I As Integer = 1 To MainModule.MaxToolNumber
            If MainForm.ToolsArray(I) <> 0 AndAlso Not (Tools(I).Active AndAlso I <= ToolCount) Then Return False
        Next
        Return True
    End Function

    Public Sub ClearUsedTool()
        Array.Clear(MainForm.ToolsArray, 0, MainForm.ToolsArray.Length)
        MainForm.FirstTool = 0
    End Sub

    Public Sub LoadSetting()
        ToolCount = Setting.GetValue("ToolCount", 8)
        For I As Integer = 1 To MainModule.MaxToolNumber
            Tools(I).Active = Setting.GetValue("Tool" & I, False)
        Next
    End Sub

    Public Sub LoadGReference()
        For I As Integer = 0 To 5
            GReferenceXA(I) = Setting.GetValue("GReferenceX" & I, 0.0F)
            GReferenceYA(I) = Setting.GetValue("GReferenceY" & I, 0.0F)
            GReferenceZA(I) = Setting.GetValue("GReferenceZ" & I, 0.0F)
        Next
        GReferenceIndex = Setting.GetValue("GReferenceIndex", 0)
    End Sub

    Public Sub SaveGReference()
        For I As Integer = 0 To 5
            Setting.SetValue("GReferenceX" & I, GReferenceXA(I))
            Setting.SetValue("GReferenceY" & I, GReferenceYA(I))
            Setting.SetValue("GReferenceZ" & I, GReferenceZA(I))
        Next
        Setting.SetValue("GReferenceIndex", GReferenceIndex)
        Setting.Flush()
    End Sub

    Private Sub ToolChangerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CountT.Value = Math.Max(1, Math.Min(ToolCount, MainModule.MaxToolNumber))
        ToolList.Items.Clear()
        For I As Integer = 1 To MainModule.MaxToolNumber
            ToolList.Items.Add("Tool " & I, Tools(I).Active)
        Next
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ToolCount = CInt(CountT.Value)
        Setting.SetValue("ToolCount", ToolCount)
        For I As Integer = 1 To MainModule.MaxToolNumber
            Tools(I).Active = ToolList.GetItemChecked(I - 1)
            Setting.SetValue("Tool" & I, Tools(I).Active)
        Next
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
