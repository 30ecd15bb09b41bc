' Holds the application-wide document store, help address and license manager, and builds the
' standard report footer from product details and the license manager's company information.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports EasyHL7MC40_UI

Module ModMain
    Public MyDocumentStore As clsDocumentStore = New clsDocumentStore(modAlraRixCommon.ApplicationPath & "MyDocumentStore.dml")
    Public GlobalHelpURL As String = "http://help.example/Documentation/UltraPort/LicenseManager/"

    Public MyLicenseManager As New clsLicenseManager

    ''' <summary>
    ''' Appends the footer to the caller's RTFBuilder. Any exception is swallowed, so a failure
    ''' leaves whatever lines were already added.
    ''' </summary>
    Friend Sub AddReportFooter(ByVal oRTF As RTFBuilder)
        Try
            Dim strLine As String = ""
            With oRTF
                .rtColor = Color.Navy
                .rtFontStyle = FontStyle.Italic
                .rtFontSize = 8
                .AddLine("")
                .RightIndent = 5
                .AddLine("")
                .AddLine("")
                ' Alignment and bold are set only after the blank spacer lines, so they apply just
                ' to the product name and the block below it.
                .rtAlignment = HorizontalAlignment.Right
                .rtFontStyle = FontStyle.Bold
                strLine = My.Application.Info.ProductName
                .AddLine(strLine)
                .rtFontStyle = FontStyle.Regular
                ' The version and company lines go out in one AddLine call, separated by embedded
                ' newlines, so they share the regular style.
                strLine = "Version: " & My.Application.Info.Version.ToString() & Environment.NewLine & _
                    "(c) 2019 " & MyLicenseManager.AlraRixInfo.CompanyName & Environment.NewLine & _
                    "A division of " & MyLicenseManager.AlraRixInfo.Parent_Company & Environment.NewLine & _
                    "Web: " & MyLicenseManager.AlraRixInfo.Home_Page & Environment.NewLine & _
                    "Support: " & MyLicenseManager.AlraRixInfo.Support_Email

                .AddLine(strLine)

            End With

        Catch ex As Exception
        End Try
    End Sub

End Module
