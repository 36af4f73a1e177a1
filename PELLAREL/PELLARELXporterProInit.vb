Imports System.Reflection
Imports System.IO
Imports System.Drawing
Imports System.Windows.Media.Imaging
Imports System.Windows.Media
Imports Autodesk.Revit.DB
Imports Autodesk.Revit.UI
Imports Autodesk.Revit.UI.Selection
Imports Autodesk.Revit.ApplicationServices
Imports Autodesk.Revit.Attributes
''' <summary>
''' Revit's entry point for the add-in: Revit calls OnStartup when it loads the add-in and
''' OnShutdown when it closes. The class builds the ribbon with buttons that point at command
''' classes in sibling assemblies, then applies any pending update archive whose path is recorded in
''' the registry.
''' </summary>
<Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)>
Public Class PELLARELXporterProInit
 Implements IExternalApplication
 Public Shared m_app As UIApplication
 ''' <summary>
 ''' Feeds regpath, so each release reads and writes its own registry branch ending in "\2017".
 ''' </summary>
 Public Shared productrelease As String = "2017"
 ''' <summary>
 ''' A relative path: SaveReg and ReadReg put "SOFTWARE\" (or the VirtualStore mirror) in front of
 ''' it and a subpath after it, for example "SOFTWARE\" &amp; regpath &amp; "\Update" for the update
 ''' keys.
 ''' </summary>
 Public Shared regpath As String = "PELLAREL Tools\Xporter Pro\" & productrelease
 ''' <summary>
 ''' Does nothing beyond reporting success, because the ribbon items from OnStartup stay for the
 ''' session and every registry key is closed in the method that opened it.
 ''' </summary>
 Public Function OnShutdown(application As UIControlledApplication) As Result Implements IExternalApplication.OnShutdown
     Return Result.Succeeded
 End Function

 ''' <summary>
 ''' Works in this order: find or create the tab, find or create the panel, add the buttons, then
 ''' apply a pending update. An exception not handled inside lands in the outer Catch and returns
 ''' Result.Failed, and any buttons already added stay on the ribbon.
 ''' </summary>
 Public Function OnStartup(app As UIControlledApplication) As Result Implements IExternalApplication.OnStartup
     Try

         ' These three file names locate the button assemblies from this assembly's own path. The
         ' class-name strings below are the full names Revit instantiates when a button is
         ' clicked, so each must match a command class in its assembly exactly.
         Dim Expdll As String = "PELLAREL_XporterPro.dll"
         Dim loaddll As String = "PelbeTo.dll"
         Dim Remotedll As String = "PELLARELXporterRemoteAddin.dll"
         Dim startname As String = "PELLARELXporterPro.clStart"
         Dim startbuttonname As String = "PELLAREL Xporter Pro"
         Dim startbuttontext As String = "PELLAREL Xporter Pro"
         Dim startbuttontooltip As String = "Start PELLAREL Xporter Pro and define the parameters, sheets and views to import."
         Dim startlargeimage As String = "PELLAREL_Xporter_PRO_Ribbon_32x32_96.png"
         Dim smallimage As String = "PELLAREL_Xporter_PRO_Ribbon_16x16_96.png"
         Dim startThisViewName As String = "PELLARELXporterPro.clStartCurrent"
         Dim largeimageCurrent As String = "PELLAREL_Xporter_PRO_Star_16x16_96.png"
         Dim smallimageCurrent As String = "PELLAREL_Xporter_PRO_Star_16x16_96.png"
         Dim StartTooltipCurrent As String = "Start PELLAREL Xporter Pro and import the current sheet or view only using the last imported parameter settings."
         Dim startnameSheet As String = "PELLARELXporterPro.clStartSheets"
         Dim largeimageSheet As String = "PELLAREL_Xporter_PRO_Sheet_16x16_96.png"
         Dim smallimageSheet As String = "PELLAREL_Xporter_PRO_Sheet_16x16_96.png"
         Dim StartTooltipSheet As String = "Start PELLAREL Xporter Pro and importing all Revit sheets only using the last imported parameter settings."
         Dim startbuttonChoose As String = "PELLARELXporterPro.clStartViews"
         Dim largeimageChoose As String = "PELLAREL_XP_View_16x16_96.png"
         Dim smallimageChoose As String = "PELLAREL_XP_View_16x16_96.png"
         Dim StartTooltipChoose As String = "Start PELLAREL Xporter Pro and importing all Revit views only using the last imported parameter settings."
         Dim startbuttonversion As String = "PELLARELXporterPro.clStartRevisions"
         Dim largeimageversion As String = "PELLAREL_XP_Revisions_32x32_96.png"
         Dim smallimageversion As String = "PELLAREL_XP_Revisions_16x16_96.png"
         Dim StartTooltipversion As String = "Start PELLAREL Xporter Pro Revisions."
         Dim startbuttonImportCSV As String = "PELLARELXporterPro.clStartImportCSV"
         Dim largeimageImportCSV As String = "PELLAREL_Xporter_PRO_Import_Excel_CSV_32x32_96.png"
         Dim smallimageImportCSV As String = "PELLAREL_Xporter_PRO_Import_Excel_CSV_16x16_96.png"
         Dim StartTooltipImportCSV As String = "Start PELLAREL Xporter Pro Import CSV."
         Dim startbuttonRemote As String = "PELLARELXporterRemoteAddin.clsStartPELLARELExporterRemote"
         Dim largeimageRemote As String = "PELLAREL_Xporter_PRO_Remote_32x32_96.png"
         Dim smallimageRemote As String = "PELLAREL_Xporter_PRO_Remote_16x16_96.png"
         Dim StartTooltipRemote As String = "Start PELLAREL Xporter Pro Remote."
         Dim startbuttonfileupgrade As String = "PELLARELXporterPro.clStartFileUpgrader"
         Dim largeimagefileupgrade As String = "PELLAREL_Xporter_PRO_Upgrader_32x32_96.png"
         Dim smallimagefileupgrade As String = "PELLAREL_Xporter_PRO_Upgrader_16x16_96.png"
         Dim StartTooltipfileupgrade As String = "Start PELLAREL Xporter Pro File Upgrader."
         Dim startbuttonAconexUploader As String = "PELLARELXporterPro.clStartAconexUploader"
         Dim largeimageAconexUploader As String = "PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_32x32_96.png"
         Dim smallimageAconexUploader As String = "PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_16x16_96.png"
         Dim StartTooltipAconexUploader As String = "Start PELLAREL Aconex Uploader."
         Dim startbuttonWakeUpRTVXPorter As String = "PELLARELXporterPro.clStartWakeUp"
         Dim largeimageWakeUpRTVXPorter As String = "PELLAREL_Xporter_PRO_Wake_Up_32x32_96.png"
         Dim smallimageWakeUpRTVXPorter As String = "PELLAREL_Xporter_PRO_Wake_Up_16x16_96.png"
         Dim StartTooltipWakeUpRTVXPorter As String = "Start PELLAREL Xporter Pro WakeUp Project."

         Dim RTVname As String = "PELLAREL Xporter Pro"

         Dim DLLFilePath As String = Me.GetType().Assembly.Location
         ' Swaps the loader's file name for the command assembly's name in the same folder:
         ' "C:\Addins\PelbeTo.dll" becomes "C:\Addins\" followed by Expdll. If this assembly has
         ' another file name, Replace finds nothing and the path stays unchanged, so the buttons
         ' point at this assembly.
         Dim dllFileName As String = DLLFilePath.Replace(loaddll, Expdll)
         Dim panelexists As Boolean = False
         Dim PELLARELTabname As String = "PELLAREL Tools"
         Dim Panels As List(Of RibbonPanel) = Nothing
         Dim tabexists As Boolean = True
         Dim useaddinstab As Boolean = False
         ' GetRibbonPanels throws when the named tab does not exist yet, and that exception is the
         ' signal to create the tab.
         Try
             Panels = app.GetRibbonPanels(PELLARELTabname)
         Catch ex As Exception
             tabexists = False
             Try
                 ' If Revit refuses to create the tab it throws InvalidOperationException, and the
                 ' panels are read from the built-in Add-Ins tab instead. useaddinstab then
                 ' decides where a new panel goes. Any other exception from CreateRibbonTab
                 ' escapes to the outer Catch.
                 app.CreateRibbonTab(PELLARELTabname)
                 Panels = app.GetRibbonPanels(PELLARELTabname)
             Catch exinv As Autodesk.Revit.Exceptions.InvalidOperationException
                 Panels = app.GetRibbonPanels(Tab.AddIns)
                 useaddinstab = True
             End Try
         End Try

         ' Each PushButtonData holds an internal name, a label, an assembly path and the class to
         ' run. Internal names must differ within one panel. These data objects are shared by
         ' whichever of the two branches below adds them.
         Dim XporterProbutton As PushButtonData = New PushButtonData("Xporter Pro", "Xporter Pro", dllFileName, startname)

         Dim Currentbutton As PushButtonData = New PushButtonData("Current", "Current", dllFileName, startThisViewName)
         Dim Sheetsbutton As PushButtonData = New PushButtonData("Sheets", "Sheets", dllFileName, startnameSheet)
         Dim Viewsbutton As PushButtonData = New PushButtonData("Views", "Views", dllFileName, startbuttonChoose)


         ' The Remote command lives in its own assembly, found in the same folder by the same
         ' file-name swap.
         Dim Remotebutton As PushButtonData = New PushButtonData("Remote", "Remote", DLLFilePath.Replace(loaddll, Remotedll), startbuttonRemote)
         Dim Revisionsbutton As PushButtonData = New PushButtonData("Revisions", "Revisions", dllFileName, startbuttonversion)

         Dim ImportCSVbutton As PushButtonData = New PushButtonData("Import Sheets", "Import Sheets", dllFileName, startbuttonImportCSV)
         ' These are set on the data. The ToolTip is replaced later on the created button by
         ' StartTooltipImportCSV, while LongDescription is kept.
         ImportCSVbutton.LongDescription = "Import Sheets from CSV File"
         ImportCSVbutton.ToolTip = "Create new sheets from sheet imformation in a CSV file"
         Dim FileUpgraderbutton As PushButtonData = New PushButtonData("File Upgrader", "File Upgrader", dllFileName, startbuttonfileupgrade)
         Dim AconexUploader As PushButtonData = New PushButtonData("Aconex Uploader", "Aconex Uploader", dllFileName, startbuttonAconexUploader)
         Dim WakeupProject As PushButtonData = New PushButtonData("WakeUp Project", "WakeUp Project", dllFileName, startbuttonWakeUpRTVXPorter)

         ' Looks on the tab for a panel with the same title, compared case-insensitively, so
         ' "pellarel xporter pro" would match RTVname. A match receives the buttons instead of a
         ' second panel being created.
         For Each rvtPanel As RibbonPanel In Panels
             If (rvtPanel.Name.ToUpper.Equals(RTVname.ToUpper)) Then
                 panelexists = True
                 ' AddItem returns a RibbonItem, which is narrowed to PushButton implicitly here
                 ' and at each AddItem below.
                 Dim buttonXporterPro As PushButton = rvtPanel.AddItem(XporterProbutton)
                 ' Specify all or some of the following as required
                 buttonXporterPro.ToolTip = startbuttontooltip
                 ' GetImageStream returns Nothing when the resource is missing, so the button just
                 ' lacks that image instead of start-up failing.
                 buttonXporterPro.LargeImage = GetImageStream(startlargeimage)
                 buttonXporterPro.Image = GetImageStream(smallimage)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 Dim buttonhelp As New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXporterPro.SetContextualHelp(buttonhelp)
                 ' Places three buttons in one column and returns them in argument order, so index
                 ' 0 is Current, 1 is Sheets and 2 is Views. The new-panel branch relies on the
                 ' same indexes.
                 Dim stackeditems As List(Of RibbonItem) = rvtPanel.AddStackedItems(Currentbutton, Sheetsbutton, Viewsbutton)
                 Dim buttonCurrent As PushButton = stackeditems(0)
                 ' Specify all or some of the following as required
                 buttonCurrent.ToolTip = StartTooltipCurrent
                 buttonCurrent.LargeImage = GetImageStream(largeimageCurrent)
                 ' The stacked buttons take both image sizes from one 16x16 resource.
                 buttonCurrent.Image = GetImageStream(largeimageCurrent)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonCurrent.SetContextualHelp(buttonhelp)
                 Dim buttonSheets As PushButton = stackeditems(1)
                 ' Specify all or some of the following as required
                 buttonSheets.ToolTip = StartTooltipSheet
                 buttonSheets.LargeImage = GetImageStream(largeimageSheet)
                 buttonSheets.Image = GetImageStream(largeimageSheet)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonSheets.SetContextualHelp(buttonhelp)
                 Dim buttonViews As PushButton = stackeditems(2)
                 ' Specify all or some of the following as required
                 buttonViews.ToolTip = StartTooltipChoose
                 buttonViews.LargeImage = GetImageStream(largeimageChoose)
                 buttonViews.Image = GetImageStream(largeimageChoose)
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonViews.SetContextualHelp(buttonhelp)

                 ' The remaining buttons are added one per AddItem call, left to right in this
                 ' order: Revisions, Import Sheets, Remote, File Upgrader, WakeUp Project and the
                 ' uploader last.
                 Dim buttonRevisions As PushButton = rvtPanel.AddItem(Revisionsbutton)
                 ' Specify all or some of the following as required
                 buttonRevisions.ToolTip = StartTooltipversion
                 buttonRevisions.LargeImage = GetImageStream(largeimageversion)
                 buttonRevisions.Image = GetImageStream(smallimageversion)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonRevisions.SetContextualHelp(buttonhelp)
                 Dim buttonImportCSV As PushButton = rvtPanel.AddItem(ImportCSVbutton)
                 ' Specify all or some of the following as required
                 buttonImportCSV.ToolTip = StartTooltipImportCSV
                 buttonImportCSV.LargeImage = GetImageStream(largeimageImportCSV)
                 buttonImportCSV.Image = GetImageStream(smallimageImportCSV)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonImportCSV.SetContextualHelp(buttonhelp)
                 Dim buttonRemote As PushButton = rvtPanel.AddItem(Remotebutton)
                 ' Specify all or some of the following as required
                 buttonRemote.ToolTip = StartTooltipRemote
                 buttonRemote.LargeImage = GetImageStream(largeimageRemote)
                 buttonRemote.Image = GetImageStream(smallimageRemote)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonRemote.SetContextualHelp(buttonhelp)


                 Dim buttonFileUpgrader As PushButton = rvtPanel.AddItem(FileUpgraderbutton)
                 ' Specify all or some of the following as required
                 buttonFileUpgrader.ToolTip = StartTooltipfileupgrade
                 buttonFileUpgrader.LargeImage = GetImageStream(largeimagefileupgrade)
                 buttonFileUpgrader.Image = GetImageStream(smallimagefileupgrade)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonFileUpgrader.SetContextualHelp(buttonhelp)


                 Dim buttonWakeupProject As PushButton = rvtPanel.AddItem(WakeupProject)
                 ' Specify all or some of the following as required
                 buttonWakeupProject.ToolTip = StartTooltipWakeUpRTVXPorter
                 buttonWakeupProject.LargeImage = GetImageStream(largeimageWakeUpRTVXPorter)
                 buttonWakeupProject.Image = GetImageStream(smallimageWakeUpRTVXPorter)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonWakeupProject.SetContextualHelp(buttonhelp)



                 Dim buttonAconexUploader As PushButton = rvtPanel.AddItem(AconexUploader)
                 ' Specify all or some of the following as required
                 buttonAconexUploader.ToolTip = StartTooltipAconexUploader
                 buttonAconexUploader.LargeImage = GetImageStream(largeimageAconexUploader)
                 buttonAconexUploader.Image = GetImageStream(smallimageAconexUploader)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonAconexUploader.SetContextualHelp(buttonhelp)
                 ' Leaves the loop after the first matching panel, so the buttons are added only
                 ' once.
                 Exit For
             End If
         Next
         ' Runs when no panel matched, including when the tab had no panels. It creates a panel
         ' titled RTVname and fills it with the same buttons in the same order as the branch
         ' above, so a change to a button's text, image or help must be made in both branches.
         If (panelexists = False) Then
             Dim currentpanelnew As RibbonPanel
             If (useaddinstab = True) Then
                 ' The Add-Ins tab is used only when the own tab could not be created above.
                 currentpanelnew = app.CreateRibbonPanel(Tab.AddIns, RTVname)
             Else
                 currentpanelnew = app.CreateRibbonPanel(PELLARELTabname, RTVname)
             End If

             Dim buttonXporterPro As PushButton = currentpanelnew.AddItem(XporterProbutton)
             ' Specify all or some of the following as required
             buttonXporterPro.ToolTip = startbuttontooltip
             buttonXporterPro.LargeImage = GetImageStream(startlargeimage)
             buttonXporterPro.Image = GetImageStream(smallimage)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             Dim buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXporterPro.SetContextualHelp(buttonhelp)
             ' Uses the same stacking and index order as the existing-panel branch.
             Dim newitems As List(Of RibbonItem) = currentpanelnew.AddStackedItems(Currentbutton, Sheetsbutton, Viewsbutton)

             Dim buttonCurrent As PushButton = newitems(0)


             ' Specify all or some of the following as required
             buttonCurrent.ToolTip = StartTooltipCurrent
             buttonCurrent.LargeImage = GetImageStream(largeimageCurrent)
             buttonCurrent.Image = GetImageStream(largeimageCurrent)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonCurrent.SetContextualHelp(buttonhelp)
             Dim buttonSheets As PushButton = newitems(1)


             ' Specify all or some of the following as required
             buttonSheets.ToolTip = StartTooltipSheet
             buttonSheets.LargeImage = GetImageStream(largeimageSheet)
             buttonSheets.Image = GetImageStream(largeimageSheet)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonSheets.SetContextualHelp(buttonhelp)

             Dim buttonViews As PushButton = newitems(2)


             ' Specify all or some of the following as required
             buttonViews.ToolTip = StartTooltipChoose
             buttonViews.LargeImage = GetImageStream(largeimageChoose)
             buttonViews.Image = GetImageStream(largeimageChoose)
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonViews.SetContextualHelp(buttonhelp)

             Dim buttonRevisions As PushButton = currentpanelnew.AddItem(Revisionsbutton)
             ' Specify all or some of the following as required
             buttonRevisions.ToolTip = StartTooltipversion
             buttonRevisions.LargeImage = GetImageStream(largeimageversion)
             buttonRevisions.Image = GetImageStream(smallimageversion)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonRevisions.SetContextualHelp(buttonhelp)
             Dim buttonImportCSV As PushButton = currentpanelnew.AddItem(ImportCSVbutton)
             ' Specify all or some of the following as required
             buttonImportCSV.ToolTip = StartTooltipImportCSV
             buttonImportCSV.LargeImage = GetImageStream(largeimageImportCSV)
             buttonImportCSV.Image = GetImageStream(smallimageImportCSV)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonImportCSV.SetContextualHelp(buttonhelp)
             Dim buttonRemote As PushButton = currentpanelnew.AddItem(Remotebutton)
             ' Specify all or some of the following as required
             buttonRemote.ToolTip = StartTooltipRemote
             buttonRemote.LargeImage = GetImageStream(largeimageRemote)
             buttonRemote.Image = GetImageStream(smallimageRemote)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonRemote.SetContextualHelp(buttonhelp)

             Dim buttonFileUpgrader As PushButton = currentpanelnew.AddItem(FileUpgraderbutton)
             ' Specify all or some of the following as required
             buttonFileUpgrader.ToolTip = StartTooltipfileupgrade
             buttonFileUpgrader.LargeImage = GetImageStream(largeimagefileupgrade)
             buttonFileUpgrader.Image = GetImageStream(smallimagefileupgrade)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonFileUpgrader.SetContextualHelp(buttonhelp)

             Dim buttonWakeupProject As PushButton = currentpanelnew.AddItem(WakeupProject)
             ' Specify all or some of the following as required
             buttonWakeupProject.ToolTip = StartTooltipWakeUpRTVXPorter
             buttonWakeupProject.LargeImage = GetImageStream(largeimageWakeUpRTVXPorter)
             buttonWakeupProject.Image = GetImageStream(smallimageWakeUpRTVXPorter)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonWakeupProject.SetContextualHelp(buttonhelp)


             Dim buttonAconexUploader As PushButton = currentpanelnew.AddItem(AconexUploader)
             ' Specify all or some of the following as required
             buttonAconexUploader.ToolTip = StartTooltipAconexUploader
             buttonAconexUploader.LargeImage = GetImageStream(largeimageAconexUploader)
             buttonAconexUploader.Image = GetImageStream(smallimageAconexUploader)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonAconexUploader.SetContextualHelp(buttonhelp)

         End If


         ' After the ribbon is built, a pending update is read from the current user's "Update"
         ' key, value "Download File". A missing value comes back as "" and skips the whole step.
         ' A recorded path whose file no longer exists is also skipped and stays in the registry.
         Dim updatefile As String = ReadReg(True, "Update", "Download File", "")
         If (updatefile.Trim <> "") Then
             If System.IO.File.Exists(updatefile) Then
                 ' Extracts the archive over the files in the folder My.Application.Info reports.
                 ' On success Status becomes "True" (the Boolean is converted to String for
                 ' SaveReg) and the path is cleared, so the archive is not applied again on the
                 ' next start. On failure Status is "False" and the path is kept, so the next
                 ' start-up tries again.
                 If unzipfile(My.Application.Info.DirectoryPath, updatefile) Then
                     SaveReg(True, "Update", "Status", True)
                     SaveReg(True, "Update", "Download File", "")
                 Else
                     SaveReg(True, "Update", "Status", False)
                 End If
             End If
         End If

     Catch ex As Exception
         Return Result.Failed
     End Try
     Return Result.Succeeded
 End Function

 ''' <summary>
 ''' Loads a PNG embedded as a manifest resource in the assembly of My.Application, looked up by its
 ''' exact resource name including any namespace prefix the build adds. Returns the first decoded
 ''' frame, or Nothing when no resource has that name, because the function then falls off its end.
 ''' </summary>
 Private Function GetImageStream(ImageFileName As String) As ImageSource
     Dim strm As System.IO.Stream = My.Application.GetType.Assembly.GetManifestResourceStream(ImageFileName)
     If strm IsNot Nothing Then
         ' PreservePixelFormat keeps the PNG's own pixel format instead of converting it.
         Dim decoder As New PngBitmapDecoder(strm, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.Default)
         Return decoder.Frames(0)
     End If
 End Function
 ''' <summary>
 ''' Makes two passes over the archive with the Ionic.Zip library: the first checks every entry and
 ''' the second extracts. An entry that fails the check returns False before anything is written.
 ''' Any exception, such as an unreadable archive or a locked file, shows a message box and also
 ''' returns False. True means every entry was extracted.
 ''' </summary>
 Private Shared Function unzipfile(ZipExtractFolder As String, ZipFileToExtract As String) As Boolean
     Try
         Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipFileToExtract)
             Dim ee As Ionic.Zip.ZipEntry
             ' Normalises the base folder and gives it a trailing separator, so the prefix test
             ' compares whole folder names: "C:\App\" is not a prefix of "C:\AppOld\x.dll",
             ' whereas "C:\App" would be.
             Dim baseFolder As String = System.IO.Path.GetFullPath(ZipExtractFolder)
             If Not baseFolder.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                 baseFolder &= System.IO.Path.DirectorySeparatorChar
             End If
             For Each ee In zip
                 ' GetFullPath resolves ".." segments: base "C:\App\" with entry "..\x.dll" gives
                 ' "C:\x.dll", which fails StartsWith and ends the unzip. The comparison ignores
                 ' case, as Windows paths do.
                 Dim targetPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseFolder, ee.FileName))
                 If Not targetPath.StartsWith(baseFolder, StringComparison.OrdinalIgnoreCase) Then
                     Return False
                 End If
             Next
             For Each ee In zip
                 ' OverwriteSilently replaces existing files without asking. A file held open by
                 ' the running process throws here and ends in the Catch, possibly after earlier
                 ' entries have already been written.
                 ee.Extract(ZipExtractFolder, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
             Next
         End Using
     Catch ex As Exception
         MsgBox(ex.ToString, vbCritical)
         Return False
     End Try

     Return True
 End Function

 ''' <summary>
 ''' Writes one string value under regpath\subpath and creates the key if it is missing. With HKCU
 ''' True it writes under the current user's SOFTWARE key. Otherwise administrators write to the
 ''' machine-wide location, and other users write to its per-user VirtualStore copy under HKCU,
 ''' which is where ReadReg looks for them.
 ''' </summary>
 Private Shared Sub SaveReg(HKCU As Boolean, subpath As String, keystr As String, regvalue As String)
     Dim regKey As Microsoft.Win32.RegistryKey
     Dim secKey As Microsoft.Win32.RegistryKey
     If HKCU = True Then
         regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\" & regpath & "\" & subpath, True)
         If regKey Is Nothing Then
             secKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
             ' CreateSubKey creates every missing key along regpath & "\" & subpath in one call,
             ' down to the subpath key itself.
             regKey = secKey.CreateSubKey(regpath & "\" & subpath)
             secKey.Close()
         End If
     Else
         Dim principal As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent)
         If Not principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
             regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\VirtualStore\MACHINE\SOFTWARE\" & regpath & "\" & subpath, True)
             If regKey Is Nothing Then
                 secKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\VirtualStore\MACHINE\SOFTWARE\", True)
                 regKey = secKey.CreateSubKey(regpath & "\" & subpath)
                 secKey.Close()
             End If
         Else
             regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\" & regpath & "\" & subpath, True)
             If regKey Is Nothing Then
                 secKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                 regKey = secKey.CreateSubKey(regpath & "\" & subpath)
                 secKey.Close()
             End If
         End If
     End If
     ' A String value is stored as a registry string and replaces any existing value of the same
     ' name.
     regKey.SetValue(keystr, regvalue)
     regKey.Close()
 End Sub
 ''' <summary>
 ''' Chooses keys the same way as SaveReg but opens them read-only. Returns Defvalue when the key or
 ''' the value is missing. Otherwise it returns the stored value converted by CStr, so a value saved
 ''' from True comes back as "True".
 ''' </summary>
 Private Shared Function ReadReg(HKCU As Boolean, subpath As String, keystr As String, Optional Defvalue As String = "") As String
     Dim regKey As Microsoft.Win32.RegistryKey
     Dim restr As Object
     If HKCU = True Then
         regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\" & regpath & "\" & subpath, False)
     Else
         Dim principal As New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent)
         If Not principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator) Then
             regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\VirtualStore\MACHINE\SOFTWARE\" & regpath & "\" & subpath, False)
         Else
             regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\" & regpath & "\" & subpath, False)
         End If
     End If
     If regKey Is Nothing Then Return Defvalue
     If regKey.GetValue(keystr) IsNot Nothing Then
         restr = regKey.GetValue(keystr)
     Else
         restr = Defvalue
     End If
     regKey.Close()
     Return CStr(restr)
 End Function
End Class
