Imports Inf_Collecting
Imports Sy
Imports Sy.Data
Imports Sy.Data.SQLite.SQLite
Imports Sy.Extension
Imports Sy.IO
Imports Sy.Net.Web
Imports Sy.Threading
Imports Sy.Windows.Forms
Imports Sy.Drawing
Imports Sy.Net.Email
Imports System.Net.Mail
Imports Sy.Net
Imports System.Threading.Thread
Imports System.Net.Sockets
Imports Inf_Amazon
Imports Sy.Windows.Forms.FlexCell

Friend Module Mod_OEM
    Sub SetOEMInfo(Frm As Frm_Main)
        ' This must come before the With block, which targets Global_Frm_Main; if it were still
        ' Nothing, each member access inside would throw NullReferenceException.
        Mod_GlobalVariables.Global_Frm_Main = Frm
        LoginPath = "admin/login/soft"
        With Global_Frm_Main
            Global_Frm_ErpWeb.HelpUri = "https://docs.example/erp/1071532"
            Global_Frm_ErpWeb.HelpUri = "http://help.example/1071532"

            ' One name is reused as the web window's title, the main form's title and status-bar
            ' text, and the update server's ServerDic.
            Dim OemName = "TELTETEC"
            OemIcon = My.Resources.Icon_2019010501

            ' Reading Global_Frm_ErpWeb also creates and caches that window on first use.
            Global_Frm_ErpWeb.Icon = OemIcon
            Global_Frm_ErpWeb.Text = OemName
            .Icon = OemIcon
            ' The logo is drawn from the same icon, converted to a bitmap.
            .Title1.Ctl_Logo.Image = OemIcon.ToBitmap
            .Text = OemName
            .StateBar1.TextRight = OemName
            IsOEM = True
            Sy.Update.Call.ServerDic = OemName
            Sy.Update.Call.Server = "http://update.example:10102/"
        End With
    End Sub
End Module
