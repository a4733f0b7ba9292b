<%@ Application Language="VB" %>

<script runat="server">
    Sub Session_Start(sender As Object, e As EventArgs)
        Session("HoCode") = System.Configuration.ConfigurationManager.AppSettings("HoCode")
    End Sub
</script>
