' Handles the plotting form's shutdown and a few menu commands. On closing, it disposes each
' page's and panel's drawing objects, then deletes temporary .tdt and .tcl files if
' OnExitDeleteTemp is set. The menu handlers open a help PDF, save a graph from the pages, and
' close the form, which runs that same cleanup.
Option Strict On

Imports Microsoft.VisualBasic.CharWidth
Imports System.IO
Imports System.Math
Imports System.Diagnostics.Process
Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub frmPlotsy2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Each field is set to Nothing after disposal, so its Nothing check skips it on any repeat
        ' pass.
        For Each p As clsPage In cPages
            If Not p.b Is Nothing Then
                p.b.Dispose()
                p.b = Nothing
            End If
            If Not p.g Is Nothing Then
                p.g.Dispose()
                p.g = Nothing
            End If
            If Not p.bm Is Nothing Then
                p.bm.Dispose()
                p.bm = Nothing
            End If
            If Not p.gm Is Nothing Then
                p.gm.Dispose()
                p.gm = Nothing
            End If
        Next
        For i As Integer = 0 To cPanels.GetUpperBound(0)
            ' The panel itself is disposed only when its b is set, so a panel without b is left
            ' alone here.
            If Not cPanels(i).pnl.b Is Nothing Then
                cPanels(i).pnl.b.Dispose()
                cPanels(i).pnl.b = Nothing
                cPanels(i).pnl.Dispose()
                cPanels(i).pnl = Nothing
            End If
        Next
        If OnExitDeleteTemp Then
            ' When nothing matches, GetFiles returns an empty array and GetUpperBound gives -1, so
            ' the loop does not run.
            Dim a() As String = Directory.GetFiles(pathTemp, "*.tdt")
            For tempCtr As Integer = 0 To a.GetUpperBound(0)
                File.Delete(a(tempCtr))
            Next
            a = Directory.GetFiles(pathTemp, "*.tcl")
            For tempCtr As Integer = 0 To a.GetUpperBound(0)
                File.Delete(a(tempCtr))
            Next
        End If
    End Sub
    Private Sub tsmWhatsNew_Click(sender As Object, e As EventArgs) Handles tsmWhatsNew.Click
        Dim s As String = pathProg & "Plotsy2Help.pdf"
        If File.Exists(s) Then
            ' Opens the PDF with the system's default handler only when the file exists.
            Diagnostics.Process.Start(s)
        End If
    End Sub
    Private Sub tsmSaveGraph_Click(sender As Object, e As EventArgs) Handles tsmSaveGraph.Click, tsbSaveGraph.Click
        Dim cGT As clsGraphTemplate = Nothing
        Dim cDS As clsDataSource = Nothing
        ' Stops at the first page that has both a template and a data source. If there is no such
        ' page, cGT holds the last templated page's template and cDS stays Nothing.
        For iPage As Integer = 0 To cPages.GetUpperBound(0)
            If Not cPages(iPage).cGT Is Nothing Then
                cGT = cPages(iPage).cGT
                If cPages(iPage).cDS.GetUpperBound(0) <> -1 Then
                    cDS = cPages(iPage).cDS(0)
                    Exit For
                End If
            End If
        Next
        SaveAsGraph(cGT, cDS)
    End Sub
    Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
