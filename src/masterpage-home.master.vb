''' <summary>
''' Summary description for Master_Home.
''' </summary>
Public Class MasterPage_Home
    Inherits System.Web.UI.MasterPage

    '''<summary>
    '''head control.
    '''</summary>
    Protected WithEvents head As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''btnHome control.
    '''</summary>
    Protected WithEvents btnHome As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnMyRewardCenter control.
    '''</summary>
    Protected WithEvents btnMyRewardCenter As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnSubmitReward control.
    '''</summary>
    Protected WithEvents btnSubmitReward As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnActivateCard control.
    '''</summary>
    Protected WithEvents btnActivateCard As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnFAQ control.
    '''</summary>
    Protected WithEvents btnFAQ As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnContactUs control.
    '''</summary>
    Protected WithEvents btnContactUs As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnFacebook control.
    '''</summary>
    Protected WithEvents btnFacebook As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnTwitter control.
    '''</summary>
    Protected WithEvents btnTwitter As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnYouTube control.
    '''</summary>
    Protected WithEvents btnYouTube As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Image1 control.
    '''</summary>
    Protected WithEvents Image1 As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Label1 control.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''LoginView1 control.
    '''</summary>
    Protected WithEvents LoginView1 As Global.System.Web.UI.WebControls.LoginView

    '''<summary>
    '''LoginStatus1 control.
    '''</summary>
    Protected WithEvents LoginStatus1 As Global.System.Web.UI.WebControls.LoginStatus

    '''<summary>
    '''Image2 control.
    '''</summary>
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''btnLogo control.
    '''</summary>
    Protected WithEvents btnLogo As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''UpdatePanel2 control.
    '''</summary>
    Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''UpdateProgress2 control.
    '''</summary>
    Protected WithEvents UpdateProgress2 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''ContentPlaceHolder1 control.
    '''</summary>
    Protected WithEvents ContentPlaceHolder1 As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''btnFtrHome control.
    '''</summary>
    Protected WithEvents btnFtrHome As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnFtrMyRewardCenter control.
    '''</summary>
    Protected WithEvents btnFtrMyRewardCenter As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnFtrSubmitARebate control.
    '''</summary>
    Protected WithEvents btnFtrSubmitARebate As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnFtrFAQ control.
    '''</summary>
    Protected WithEvents btnFtrFAQ As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnFtrContactUs control.
    '''</summary>
    Protected WithEvents btnFtrContactUs As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnFtrPrivacy control.
    '''</summary>
    Protected WithEvents btnFtrPrivacy As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''btnFtrTermsOfUse control.
    '''</summary>
    Protected WithEvents btnFtrTermsOfUse As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''lblCatCopyFooter control.
    '''</summary>
    Protected WithEvents lblCatCopyFooter As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblCopyFooter control.
    '''</summary>
    Protected WithEvents lblCopyFooter As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Protected ReadOnly Property Profile() As ProfileCommon
        Get
            Return CType(Me.Context.Profile, ProfileCommon)
        End Get
    End Property

    ''' <summary>
    ''' Returns the HttpApplication object that is serving the current request, taken from the page
    ''' context.
    ''' </summary>
    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

#Region "Layout Code"
    ''' <summary>
    ''' PreRender fires after Load and after the click handlers, so the footer text is set on every
    ''' request that renders. The year is read from the server clock each time, so the notice moves
    ''' to a new year by itself.
    ''' </summary>
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        lblCatCopyFooter.Text = "&copy; " & DatePart(DateInterval.Year, Now()) & " Obsalia North America Inc., All rights reserved. 100 Example Plaza Springfield ST 00000 USA 1-800-555-0100"
        lblCopyFooter.Text = "&copy; " & DatePart(DateInterval.Year, Now()) & " Powered by MinoLix Inc."
    End Sub
#End Region

#Region "Control Events"
    ''' <summary>
    ''' Master page load event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sPageTitle As String = String.Empty
        Dim sUrl As String = String.Empty

        If Request.IsAuthenticated Then
        End If

        ' The whole request URL is lowercased, query string included, so the lowercase patterns
        ' below match however the path is cased; for example "/Obsalia/User/Dashboard.aspx"
        ' becomes ".../user/dashboard.aspx".
        sUrl = Web.HttpContext.Current.Request.Url.ToString().ToLower()

        ' Select Case True runs only the first case whose expression is True, so at most one
        ' button gets the "btnOn" class. If a URL contains two patterns, the earlier case wins.
        ' Contains matches anywhere in the string, including folder prefixes and the query string.
        Select Case True
            Case sUrl.Contains("/user/dashboard.aspx")
                btnMyRewardCenter.CssClass = "btnOn"

            Case sUrl.Contains("/pelleno.aspx")
                btnHome.CssClass = "btnOn"

            ' All five pages of the submission flow light the same Submit Reward button, so any
            ' new step page has to be added to this list to be highlighted.
            Case sUrl.Contains("/step1.aspx"), _
                sUrl.Contains("/step2.aspx"), _
                sUrl.Contains("/step3.aspx"), _
                sUrl.Contains("/mailfaxreceipt.aspx"), _
                sUrl.Contains("/onlinereceipt.aspx")
                btnSubmitReward.CssClass = "btnOn"

            Case sUrl.Contains("/contactus.aspx")
                btnContactUs.CssClass = "btnOn"

            Case sUrl.Contains("/faq.aspx")
                btnFAQ.CssClass = "btnOn"

            Case sUrl.Contains("/reports/")

            Case sUrl.Contains("/admin/")

        End Select
    End Sub

    Protected Sub btnHome_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHome.Click
        ' The "~" resolves to the application root. Redirect with no second argument ends the
        ' response, so nothing after it in the request runs.
        System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/PelleNo.aspx")
    End Sub

    Protected Sub btnActivateCard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnActivateCard.Click
        ' An absolute external URL, so this click leaves the site instead of resolving under the
        ' application root.
        System.Web.HttpContext.Current.Response.Redirect("https://www.consumercardaccess.com/tirereward")
    End Sub

    Protected Sub btnFAQ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFAQ.Click
        System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/FAQ.aspx")
    End Sub

    Protected Sub btnContactUs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContactUs.Click
        System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/ContactUs.aspx")
    End Sub

    Protected Sub btnMyRewardCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMyRewardCenter.Click
        ' Signed-in users have their profile properties cleared before the redirect. The clearing
        ' has to come first because Redirect ends the response. Anonymous users are sent to the
        ' login page instead.
        If Request.IsAuthenticated Then
            AppGlobal.ClearWebsiteProfileProperties(Profile)
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/User/Dashboard.aspx")
        Else
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Login.aspx")
        End If
    End Sub

    Protected Sub btnSubmitReward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmitReward.Click
        ' Works the same as the reward center button: clear the profile and go to Step1 when
        ' signed in, otherwise go to the login page.
        If Request.IsAuthenticated Then
            AppGlobal.ClearWebsiteProfileProperties(Profile)
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Step1.aspx")
        Else
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Login.aspx")
        End If
    End Sub

    Protected Sub btnLogo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLogo.Click
        ' For anonymous users the logo goes to the home page rather than the login page, unlike
        ' the reward center and submit buttons. Signed-in users get the same profile clearing and
        ' dashboard redirect as the reward center button.
        If Request.IsAuthenticated Then
            AppGlobal.ClearWebsiteProfileProperties(Profile)
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/User/Dashboard.aspx")
        Else
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/PelleNo.aspx")
        End If
    End Sub

    'FTR Buttons
    Protected Sub btnFtrMyRewardCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFtrMyRewardCenter.Click
        ' This footer link reaches the same dashboard or login page as btnMyRewardCenter_Click,
        ' but it does not call ClearWebsiteProfileProperties, so profile values set earlier are
        ' still there when the dashboard loads.
        If Request.IsAuthenticated Then
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/User/Dashboard.aspx")
        Else
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Login.aspx")
        End If
    End Sub

    Protected Sub btnFtrSubmitARebate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFtrSubmitARebate.Click
        ' This footer link reaches the same pages as btnSubmitReward_Click but skips the profile
        ' clearing, so Step1 opens with whatever the profile already holds.
        If Request.IsAuthenticated Then
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Step1.aspx")
        Else
            System.Web.HttpContext.Current.Response.Redirect("~/Obsalia/Login.aspx")
        End If
    End Sub

#End Region
End Class
