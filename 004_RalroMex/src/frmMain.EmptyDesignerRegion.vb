Imports Shell32
Imports System.ComponentModel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlClient


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Designer Items "
#End Region
End Class
