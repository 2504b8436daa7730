' The host's part, and no more: creates the rule class named on the command line and a joint,
' lets the user pick the two corners on standard input, builds the floor and prints every created
' object. With --pages it shows the rule's property sheet and prints the model again on close.
Imports ASBaseLibrary
Imports AstSTEELAUTOMATIONLib
Imports Mezzanine_Floor

Module Program

    Function Main(ByVal args() As String) As Integer
        Dim rule As ASRuleBase
        Select Case If(args.Length > 0, args(0), "")
            Case "OverSail" : rule = New MezzFloorOverSail()
            Case "DirectFix" : rule = New MezzFloorDirectFix()
            Case "Inset" : rule = New MezzFloorInset()
            Case Else
                Console.Error.WriteLine("usage: MezzanineFloorExample.exe OverSail|DirectFix|Inset [--pages]")
                Return 2
        End Select

        Dim joint As New IJoint()
        joint.Rule = rule
        Try
            rule.Query(New AstUI())
            rule.CreateObjects()
        Catch ex As CancelRuleException
            Return 1
        End Try
        PrintModel(joint)

        If Array.IndexOf(args, "--pages") > 0 Then
            ShowPages(rule)
            Console.WriteLine("After the property sheet:")
            PrintModel(joint)
        End If
        Return 0
    End Function

    Sub PrintModel(ByVal joint As IJoint)
        Console.WriteLine(joint.InputObjects(0))
        For Each created As Object In joint.CreatedObjects
            Console.WriteLine(created)
        Next
    End Sub

    ''' <summary>The property sheet: one tab a page, under the first page's picture.</summary>
    Sub ShowPages(ByVal rule As ASRuleBase)
        Dim pages As New RulePageArray()
        rule.GetUserPages(pages, New PropertySheetData())

        Dim sheet As New Form With {.Text = GeneralHelpers.DatabaseUtilities.GetUPSString(rule.Dialogs.MainTitle), .Width = 560, .Height = 420}
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        For i As Integer = 0 To pages.Pages.Count - 1
            Dim tab As New TabPage(GeneralHelpers.DatabaseUtilities.GetUPSString(pages.TitleIds(i)))
            Dim page As Form = pages.Pages(i)
            page.TopLevel = False
            page.FormBorderStyle = FormBorderStyle.None
            page.Dock = DockStyle.Fill
            tab.Controls.Add(page)
            page.Show()
            tabs.TabPages.Add(tab)
        Next
        sheet.Controls.Add(tabs)
        sheet.Controls.Add(New AxASTCONTROLSLib.AxAstControls With {.Key = rule.Dialogs.FirstPageBitmap, .Dock = DockStyle.Top, .Height = 40})
        Application.Run(sheet)
    End Sub

End Module
