' Does Revit's part at start-up and no more: loads the add-in on the Revit stand-in,
' starts and shuts it down, and prints what the ribbon then holds.
Imports Autodesk.Revit.UI

Module Program
    Sub Main()
        Dim app As New UIControlledApplication()
        Dim addin As New PELLAREL.PELLARELXporterProInit()
        Console.WriteLine("OnStartup: " & addin.OnStartup(app).ToString())
        Dim tabName As String = "PELLAREL Tools"
        Dim panels As List(Of RibbonPanel)
        Try
            panels = app.GetRibbonPanels(tabName)
        Catch ex As ArgumentException
            tabName = "Add-Ins"
            panels = app.GetRibbonPanels(Tab.AddIns)
        End Try
        For Each panel As RibbonPanel In panels
            Console.WriteLine("Tab '" & tabName & "', panel '" & panel.Name & "'")
            For Each button As PushButton In panel.GetItems()
                Console.WriteLine("  " & button.Name & ": " & button.AssemblyName & " " & button.ClassName)
                Console.WriteLine("    tooltip: " & button.ToolTip)
                Console.WriteLine("    help: " & button.GetContextualHelp().HelpPath)
                Console.WriteLine("    images: large " & (button.LargeImage IsNot Nothing).ToString() & ", small " & (button.Image IsNot Nothing).ToString())
            Next
        Next
        Console.WriteLine("OnShutdown: " & addin.OnShutdown(app).ToString())
    End Sub
End Module
