' Fills an information dialog on load with link targets, the current year and the assembly
' version; clicking the dialog closes it, and clicking either link opens its stored target.
Option Explicit On 
Option Strict On

Public Class frmInfo

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LinkLabel1.Links(0).LinkData = "http://www.belvatia-bradeza.de"
        LinkLabel2.Links(0).LinkData = "http://www.lorbevik.de"
        lblCopyright.Text &= Today.Year
        ' Any error while reading or formatting the version is skipped, so lblVersion keeps its
        ' existing text.
        On Error Resume Next
        Dim Version As Version = Reflection.Assembly.GetExecutingAssembly.GetName.Version
        ' Major 2, Minor 5, Build 31 shows "Version 2.05.31".
        lblVersion.Text = "Version " & Version.Major.ToString & "." & Format(Version.Minor, "00") & "." & Version.Build.ToString
        Err.Clear()
    End Sub

    Private Sub frmInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked, LinkLabel1.LinkClicked
        ' Both link labels share this handler and open the LinkData assigned in frmInfo_Load.
        Process.Start(CStr(e.Link.LinkData))
    End Sub
End Class
