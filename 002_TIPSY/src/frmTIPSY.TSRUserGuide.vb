' Adds to the main form a menu handler that opens the online user guide in a separate browser
' window, plus a nested class and a level enumeration. The handler prepares a WebView2 data folder
' under the temp path, builds an environment on it, initializes the control, and only then
' navigates and shows the window.
Imports System.IO
Imports Microsoft.Web.WebView2.Core

Partial Public Class frmTIPSY
  Inherits System.Windows.Forms.Form

  '=======================================================================================================
  '=======================================================================================================
  Public Class clsEStandField
    ''' <summary>
    ''' Returns the base Object result unchanged, which is the type's full name.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return MyBase.ToString()
    End Function
  End Class

  '==============================================================================================================
  '==============================================================================================================
  Private Async Sub tsmTSRUserGuide_Click(sender As Object, e As EventArgs) Handles tsmTSRUserGuide.Click
    '---------------------------------------------------------------------------------------
    Dim frmWebHelp As New frmWeb
    Dim strURL As String = "https://userguide.example/VELVERO_MSYT/"
    ' Joined by plain concatenation, so pathTemp must already end with a path separator.
    Dim folder = pathTemp & "BTChelp"
    If Directory.Exists(folder) = False Then Directory.CreateDirectory(folder)

    ' If the folder still does not exist, no window is opened.
    If Directory.Exists(folder) Then
      'this new environment is needed when unified desktop is not used
      '-----------------------------------------------------------------
      Dim env = Await CoreWebView2Environment.CreateAsync(Nothing, folder)
      ' CoreWebView2 is Nothing until this await completes, so Navigate must come after it.
      Await frmWebHelp.WebView21.EnsureCoreWebView2Async(env)
      frmWebHelp.WebView21.CoreWebView2.Navigate(strURL)
      ' Setting Owner keeps the help window above this form and closes it along with this form.
      frmWebHelp.Owner = Me
      frmWebHelp.Show()
    End If
  End Sub

  '=======================================================================================================
  '=======================================================================================================
  Public Enum enumLevel
    ''' <summary>
    ''' Listed first, so it has value 0, the default for an unassigned variable of this type.
    ''' </summary>
    none
    Stand
    TreatmentUnit
    Species
    StandTreatmentUnit
    StandSpecies
    TreatmentUnitSpecies
  End Enum

End Class
