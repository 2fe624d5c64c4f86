Option Strict Off
Option Explicit On

Imports TIPSY.My.Resources
Imports System.Resources
Imports VB = Microsoft.VisualBasic
Imports TIPSY.modVariableDeclarations
Imports TIPSY.modGlobalConstants
Imports Microsoft.Web.WebView2
Imports Microsoft.Web.WebView2.Core
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Web.WebView2.WinForms

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form
End Class
