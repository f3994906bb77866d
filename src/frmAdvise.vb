''' <summary>
''' Shows a message with an icon chosen by its advise level and records which button the user
''' pressed. The constructor stores the level and message. On activation the icon, text and visible
''' buttons are set from them. Each button stores its response and closes the form, which disposes
''' itself. Response exposes the stored choice as a Short.
''' </summary>
Public Class frmAdvise
	
	Private PromptType As AdviseLevels
	Private PromptMessage As String = ""
	Private PromptResponse As AdviseResponses

    ''' <summary>
    ''' If the form closes without a button click, PromptResponse keeps its default value of zero.
    ''' </summary>
    Readonly Property Response As Short
        Get
            Response = PromptResponse
        End Get
    End Property

    ''' <summary>
    ''' Any Integer is accepted as the level; a value matching no AdviseLevels case keeps the
    ''' designer icon and shows only OK.
    ''' </summary>
    Public Sub New(Type As Integer, Msg As String)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Save off the information we need to display
        PromptType = Type
        PromptMessage = Msg
    End Sub

    Private Sub cmdOK_0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK_0.Click
        PromptResponse = AdviseResponses.ResponseOK
        Me.Close()
    End Sub

    Private Sub cmdOK_1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK_1.Click
        PromptResponse = AdviseResponses.ResponseYes
        Me.Close()
    End Sub

    Private Sub cmdOK_2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK_2.Click
        PromptResponse = AdviseResponses.ResponseNo
        Me.Close()
    End Sub

    Private Sub frmAdvise_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        Select Case PromptType
            Case AdviseLevels.AdviseCritical
                picIcon.Image = My.Resources.AdviseCritical

            Case AdviseLevels.AdviseWarningQuery
                picIcon.Image = My.Resources.AdviseQuery

            Case AdviseLevels.AdviseWarningMessage
                picIcon.Image = My.Resources.AdviseWarn()

            Case AdviseLevels.AdviseInformationMessage
                picIcon.Image = My.Resources.AdviseInfo()

        End Select

        lblFirst.Text = PromptMessage

        ' The query level gets Yes and No; every other level gets only OK, so the two sets never
        ' show together.
        cmdOK_0.Visible = PromptType <> AdviseLevels.AdviseWarningQuery
        cmdOK_1.Visible = PromptType = AdviseLevels.AdviseWarningQuery
        cmdOK_2.Visible = PromptType = AdviseLevels.AdviseWarningQuery

    End Sub

    Private Sub frmAdvise_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
    End Sub

    Private Sub frmAdvise_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Close the form and release it's resources
        Me.Dispose()
    End Sub
End Class
