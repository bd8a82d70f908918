' Prices a server configuration on the page. Each of eight drop-down lists gets an onchange script
' that calls DoAjaxCallback with the CallbackPanel's client ID and a per-list argument. When the
' panel raises Request, the handler ignores which argument arrived and re-prices every list from
' its current selected value. It writes each option's surcharge into the label beside that list
' and sums the surcharges into two total labels.
Imports solroRio.AjaxControls

Namespace Demo
Public Class WebServerConfigurator
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' lblTotalTop and lblTotalBottom both receive the computed sum. Each other label shows the
    ''' surcharge for the list next to it, or is blank for the cheapest option.
    ''' </summary>
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblTotalTop As System.Web.UI.WebControls.Label
    Protected WithEvents listProcessor As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblProcessor As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' This single panel receives the callbacks from all eight lists.
    ''' </summary>
    Protected WithEvents CallbackPanel1 As solroRio.AjaxControls.CallbackPanel
    Protected WithEvents listPriHDD As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblPriHDD As System.Web.UI.WebControls.Label
    Protected WithEvents listSecHDD As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblSecHDD As System.Web.UI.WebControls.Label
    Protected WithEvents listMemory As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblMemory As System.Web.UI.WebControls.Label

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Every list sends a distinct argument, but the handler never reads it, so any change
        ' re-prices the whole configuration.
        listProcessor.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "Processor"))
        listPriHDD.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "PriHDD"))
        listSecHDD.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "SecHDD"))
        listMemory.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "Memory"))
        listController.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "Controller"))
        listIP.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "IP"))
        listBandwidth.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "Bandwidth"))
        listPort.Attributes.Add("onchange", "javascript:" + GetCallbackMethod(CallbackPanel1, "Port"))
    End Sub

    ''' <summary>
    ''' If the panel's ClientID is CallbackPanel1, the result is DoAjaxCallback('CallbackPanel1',
    ''' 'Memory'); and the argument is quoted exactly as given.
    ''' </summary>
    Private Function GetCallbackMethod(ByVal callbackpanel As CallbackPanel, ByVal argument As String) As String
        Dim strArgument As String = "'" + argument + "'"
        Dim clientID As String = "'" + callbackpanel.ClientID + "'"
        Return "DoAjaxCallback(" + clientID + ", " + strArgument + ");"
    End Function

    Protected WithEvents listController As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblController As System.Web.UI.WebControls.Label
    Protected WithEvents listIP As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblIP As System.Web.UI.WebControls.Label
    Protected WithEvents listBandwidth As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblBandwidth As System.Web.UI.WebControls.Label
    Protected WithEvents listPort As System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblTotalBottom As System.Web.UI.WebControls.Label
    Protected WithEvents lblPort As System.Web.UI.WebControls.Label

    Private Sub CallbackPanel1_Request(ByVal sender As Object, ByVal e As solroRio.AjaxControls.RequestEventArgs) Handles CallbackPanel1.Request
        ' The total starts from zero on each callback and is rebuilt from the current selections,
        ' so nothing carries over between requests. Each list is assumed to have a SelectedItem;
        ' reading .Value on a list without one would throw.
        Dim total As Integer = 0

        '-------------------------------Processor
        Dim strProcessor As String = listProcessor.SelectedItem.Value
        ' Values must match a branch exactly. A value that matches none leaves the label's
        ' previous text unchanged and adds nothing to the total.
        If strProcessor = "SC24" Then
            lblProcessor.Text = "$119"
            total = total + 119
        ElseIf strProcessor = "SS24" Then
            lblProcessor.Text = "$129"
            total = total + 129
        ElseIf strProcessor = "SS28" Then
            lblProcessor.Text = "$139"
            total = total + 139
        ElseIf strProcessor = "SS32" Then
            lblProcessor.Text = "$149"
            total = total + 149
        ElseIf strProcessor = "SS34" Then
            lblProcessor.Text = "$159"
            total = total + 159
        ElseIf strProcessor = "SM950D" Then
            lblProcessor.Text = "$199"
            total = total + 199
        End If

        '-------------------------------Primary HDD
        Dim strPriHDD As String = listPriHDD.SelectedItem.Value
        ' In this group and each later one, the first option clears its label and adds nothing.
        If strPriHDD = "80_GB" Then
            lblPriHDD.Text = ""
        ElseIf strPriHDD = "120_GB" Then
            lblPriHDD.Text = "$20"
            total = total + 20
        ElseIf strPriHDD = "200_GB" Then
            lblPriHDD.Text = "$30"
            total = total + 30
        End If

        '-------------------------------Secondary HDD
        Dim strSecHDD As String = listSecHDD.SelectedItem.Value
        If strSecHDD = "None" Then
            lblSecHDD.Text = ""
        ElseIf strSecHDD = "40_GB" Then
            lblSecHDD.Text = "$30"
            total = total + 30
        ElseIf strSecHDD = "80_GB" Then
            lblSecHDD.Text = "$40"
            total = total + 40
        ElseIf strSecHDD = "120_GB" Then
            lblSecHDD.Text = "$50"
            total = total + 50
        ElseIf strSecHDD = "200_GB" Then
            lblSecHDD.Text = "$60"
            total = total + 60
        End If

        '-------------------------------Memory
        Dim strMemory As String = listMemory.SelectedItem.Value
        ' These values contain an underscore followed by a space, so the list item values must
        ' carry exactly those characters to match.
        If strMemory = "1024_ MB_ RAM" Then
            lblMemory.Text = ""
        ElseIf strMemory = "2048_ MB_ RAM" Then
            lblMemory.Text = "$40"
            total = total + 40
        End If

        '-------------------------------Controller
        Dim strController As String = listController.SelectedItem.Value
        If strController = "IDE" Then
            lblController.Text = ""
        ElseIf strController = "IDE_RAID_1" Then
            lblController.Text = "$30"
            total = total + 30
        End If

        '-------------------------------IP Address
        Dim strIP As String = listIP.SelectedItem.Value
        ' Surcharges are fixed amounts per option, not derived from the number of addresses.
        If strIP = "5_IP" Then
            lblIP.Text = ""
        ElseIf strIP = "13_IP" Then
            lblIP.Text = "$8"
            total = total + 8
        ElseIf strIP = "29_IP" Then
            lblIP.Text = "$24"
            total = total + 24
        ElseIf strIP = "61_IP" Then
            lblIP.Text = "$56"
            total = total + 56
        End If

        '-------------------------------Bandwidth
        Dim strBandwidth As String = listBandwidth.SelectedItem.Value
        If strBandwidth = "1500_GB" Then
            lblBandwidth.Text = ""
        ElseIf strBandwidth = "2500_GB" Then
            lblBandwidth.Text = "$250"
            total = total + 250
        End If

        '-------------------------------Port Speed
        Dim strPort As String = listPort.SelectedItem.Value
        If strPort = "10_Mbps" Then
            lblPort.Text = ""
        ElseIf strPort = "100_Mbps" Then
            lblPort.Text = "$10"
            total = total + 10
        End If

        ' For SS28, 120_GB, None, 2048_ MB_ RAM, IDE, 13_IP, 1500_GB and 100_Mbps, the total is
        ' 139+20+0+40+0+8+0+10 = 217. It is shown as "Total : $217 / month" here and "$217" in
        ' lblTotalBottom.
        lblTotalTop.Text = String.Format("Total : ${0} / month", total)
        lblTotalBottom.Text = String.Format("${0}", total)

    End Sub

End Class
End Namespace
