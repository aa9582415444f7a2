Imports DevComponents.DotNetBar

Namespace MideBex
''' <summary>
''' A reminder dialog that keeps its dismiss link disabled through a five-tick countdown. Its buy
''' and contact actions close the dialog and open a page.
''' </summary>
Public Class EvaluationExpiredForm

    ''' <summary>
    ''' Counts timer ticks since the countdown began. A value of 0 means it has not started, and
    ''' FormClosed sets it back to 0 so the next showing counts again.
    ''' </summary>
    Private Myt%

    ''' <summary>
    ''' Stored by SetMessage and appended to the text that bBuy_Click passes to OpenLink.
    ''' </summary>
    Private BuyURL$

    ''' <summary>
    ''' Overwrites the GroupPanel1 text that New sets, so call it after construction. timeLeft is
    ''' inserted exactly as given, e.g. "3 days" becomes "Evaluation Expired - 3 days Left".
    ''' </summary>
    Friend Sub SetMessage(ByVal message$, ByVal timeLeft$, ByVal url$)
        GroupPanel1.Text = "Evaluation Expired - " + timeLeft + " Left"
        BuyURL = url
        lText.Text = message
    End Sub

    Public Sub New()
        Myt = 0
        InitializeComponent()
        Me.Text = "Evaluation Expired"
        Me.GroupPanel1.Text = "Evaluation Expired"
        Me.GroupPanel2.Text = "Why use BulletProof Desktop?"
        Me.bBuy.Text = "Purchase License"
        TooltipManager.SetSuperTooltip(LabelX1, New SuperTooltipInfo("Total System-State Capture", "", "", My.Resources.Tips.protectiontip2, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
        TooltipManager.SetSuperTooltip(LabelX2, New SuperTooltipInfo("BulletProof Desktop Migration", "", "BulletProof Desktop is the First Migration Solution to Offer BOTH Drive-Image Backup Capabilities AND Migrate to a Different PC.", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
        TooltipManager.SetSuperTooltip(LabelX3, New SuperTooltipInfo("Backup of Drivers, Software & Settings", "", "", My.Resources.Tips.alphatip2, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
        TooltipManager.SetSuperTooltip(LabelX4, New SuperTooltipInfo("Optimized Filesystem", "", "Data in BulletProof Desktop is stored in a customized file-system utilizing flat files.", My.Resources.Tips.layertip2, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon, True, False, New System.Drawing.Size(640, 240)))
        TooltipManager.SetSuperTooltip(LabelX5, New SuperTooltipInfo("Future Setup Optimizations", "", "Optimize system setup to reduce or eliminate future setup times.", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
        TooltipManager.SetSuperTooltip(LabelX6, New SuperTooltipInfo("Plug 'n Play Migration", "", "System configuration settings and other user-data files are intelligently migrated so that everything 'just works'.", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
        TooltipManager.SetSuperTooltip(LabelX7, New SuperTooltipInfo("Backup of User-Specific Data", "", "", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Lemon))
    End Sub

    ''' <summary>
    ''' Activated fires every time the form regains focus. The Myt = 0 guard starts the countdown
    ''' only until the first tick; once counting or finished, refocusing does not restart it.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Myt = 0 Then
            OkLink.Enabled = False
            OkLink.Text = "Wait"
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Myt = 0
    End Sub

    ''' <summary>
    ''' Ends the wait by enabling the link, restoring its text and stopping the timer. Every closing
    ''' path calls it first, so the timer never keeps running after the dialog closes.
    ''' </summary>
    Private Sub Tart()
        OkLink.Enabled = True
        OkLink.Text = "Not Now"
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Each tick shows the remaining count: tick 1 shows "Wait 4 Seconds". On tick 5 the text
    ''' briefly reads "Wait 0 Seconds" before Tart replaces it with "Not Now".
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Myt = Myt + 1
        OkLink.Text = "Wait " + CStr(5 - Myt) + " Seconds"
        If Myt >= 5 Then
            Tart()
        End If
    End Sub

    Private Sub bBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBuy.Click
        Tart()
        ' The dialog closes before the page opens, so the purchase page does not appear behind a
        ' modal form.
        Me.Close()
        StartupModule.OpenLink("Purchase License - " + BuyURL, "Purchase License")
    End Sub

    Private Sub LabelX9_MarkupLinkClick(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles LabelX9.MarkupLinkClick
        Tart()
        Me.Close()
        StartupModule.OpenContactPage()
    End Sub

    Private Sub OkLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkLink.Click
        Tart()
        Me.Close()
    End Sub
End Class
End Namespace
