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
<Transaction(TransactionMode.Manual), Regeneration(RegenerationOption.Manual)>
Public Class PELLARELXporterProInit
 Implements IExternalApplication
 Public Shared m_app As UIApplication
 Public Shared productrelease As String = "2017"
 Public Shared regpath As String = "PELLAREL Tools\Xporter Pro\" & productrelease
 Public Function OnShutdown(application As UIControlledApplication) As Result Implements IExternalApplication.OnShutdown
     Return Result.Succeeded
 End Function

 Public Function OnStartup(app As UIControlledApplication) As Result Implements IExternalApplication.OnStartup
     Try

         Dim Expclass As String = "PELLAREL_XporterPro.dll"
         Dim loadclass As String = "PelbeTo.dll"
         Dim Remoteclass As String = "PELLARELXporterRemoteAddin.dll"
         Dim startname As String = "PELLARELXporterPro.clStart"
         Dim startbuttonname As String = "PELLAREL Xporter Pro"
         Dim startbuttontext As String = "PELLAREL Xporter Pro"
         Dim startbuttontooltip As String = "Start PELLAREL Xporter Pro and define the parameters, sheets and views to import."
         Dim startlargeimage As String = "PELLAREL_Xporter_PRO_Ribbon_32x32_96.png"
         Dim smallimage As String = "PELLAREL_Xporter_PRO_Ribbon_16x16_96.png"
         Dim startThisViewName As String = "PELLARELXporterPro.clStartCurrent"
         Dim LargeImage0 As String = "PELLAREL_Xporter_PRO_Star_16x16_96.png"
         Dim smallimage0 As String = "PELLAREL_Xporter_PRO_Star_16x16_96.png"
         Dim StartTooltip0 As String = "Start PELLAREL Xporter Pro and import the current sheet or view only using the last imported parameter settings."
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
         Dim startbuttonAconexHandler As String = "PELLARELXporterPro.clStartAconexUploader"
         Dim largeimageAconexHandler As String = "PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_32x32_96.png"
         Dim smallimageAconexHandler As String = "PELLAREL_Xporter_PRO_Aconex_Uploader_Logo_16x16_96.png"
         Dim StartTooltipAconexHandler As String = "Start PELLAREL Aconex Uploader."
         Dim startbuttonWakeUpRTVXPorter As String = "PELLARELXporterPro.clStartWakeUp"
         Dim largeimageWakeUpRTVXPorter As String = "PELLAREL_Xporter_PRO_Wake_Up_32x32_96.png"
         Dim smallimageWakeUpRTVXPorter As String = "PELLAREL_Xporter_PRO_Wake_Up_16x16_96.png"
         Dim StartTooltipWakeUpRTVXPorter As String = "Start PELLAREL Xporter Pro WakeUp Project."

         Dim RTVname As String = "PELLAREL Xporter Pro"

         Dim DLLFilePath As String = Me.[GetType]().Assembly.Location
         Dim dllFileName As String = DLLFilePath.Replace(loadclass, Expclass)
         Dim panelexists As Boolean = False
         Dim PELLARELTabname As String = "PELLAREL Tools"
         Dim Panels As List(Of RibbonPanel) = Nothing
         Dim istabstab As Boolean = True
         Dim istabstabnot As Boolean = False
         Try
             Panels = app.GetRibbonPanels(PELLARELTabname)
         Catch ex As Exception
             istabstab = False
             Try
                 app.CreateRibbonTab(PELLARELTabname)
                 Panels = app.GetRibbonPanels(PELLARELTabname)
             Catch exinv As Autodesk.Revit.Exceptions.InvalidOperationException
                 Panels = app.GetRibbonPanels(Tab.[AddIns])
                 istabstabnot = True
             End Try
         End Try

         Dim XPborderReveditbutton As PushButtonData = New PushButtonData("Xporter Pro", "Xporter Pro", dllFileName, startname)

         Dim XPborderCurrent As PushButtonData = New PushButtonData("Current", "Current", dllFileName, startThisViewName)
         Dim XPborderReveditsheet As PushButtonData = New PushButtonData("Sheets", "Sheets", dllFileName, startnameSheet)
         Dim XPborderReveditchoose As PushButtonData = New PushButtonData("Views", "Views", dllFileName, startbuttonChoose)


         Dim RemoteXPborderReveditexterior As PushButtonData = New PushButtonData("Remote", "Remote", DLLFilePath.Replace(loadclass, Remoteclass), startbuttonRemote)
         Dim XPborderRevisions As PushButtonData = New PushButtonData("Revisions", "Revisions", dllFileName, startbuttonversion)

         Dim XPborderImportCSVbutton As PushButtonData = New PushButtonData("Import Sheets", "Import Sheets", dllFileName, startbuttonImportCSV)
         XPborderImportCSVbutton.LongDescription = "Import Sheets from CSV File"
         XPborderImportCSVbutton.ToolTip = "Create new sheets from sheet imformation in a CSV file"
         Dim XPborderFileUpgraderbutton As PushButtonData = New PushButtonData("File Upgrader", "File Upgrader", dllFileName, startbuttonfileupgrade)
         Dim AconexHandler As PushButtonData = New PushButtonData("Aconex Uploader", "Aconex Uploader", dllFileName, startbuttonAconexHandler)
         Dim WakeupProject As PushButtonData = New PushButtonData("WakeUp Project", "WakeUp Project", dllFileName, startbuttonWakeUpRTVXPorter)

         For Each rvtPanel As RibbonPanel In Panels
             If (rvtPanel.Name.ToUpper.Equals(RTVname.ToUpper)) Then
                 panelexists = True
                 Dim currentpanel As RibbonPanel = rvtPanel
                 Dim buttonXPborderRevedit As PushButton = currentpanel.AddItem(XPborderReveditbutton)
                 ' Specify all or some of the following as required
                 buttonXPborderRevedit.ToolTip = startbuttontooltip
                 buttonXPborderRevedit.LargeImage = GetImageStream(startlargeimage)
                 buttonXPborderRevedit.Image = GetImageStream(smallimage)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 Dim buttonhelp As New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXPborderRevedit.SetContextualHelp(buttonhelp)
                 Dim stackeditems As List(Of RibbonItem) = currentpanel.AddStackedItems(XPborderCurrent, XPborderReveditsheet, XPborderReveditchoose)
                 Dim buttonXPborderCurrent As PushButton = stackeditems(0)
                 ' Specify all or some of the following as required
                 buttonXPborderCurrent.ToolTip = StartTooltip0
                 buttonXPborderCurrent.LargeImage = GetImageStream(LargeImage0)
                 buttonXPborderCurrent.Image = GetImageStream(LargeImage0)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXPborderCurrent.SetContextualHelp(buttonhelp)
                 Dim buttonXPborderRevsheet As PushButton = stackeditems(1)
                 ' Specify all or some of the following as required
                 buttonXPborderRevsheet.ToolTip = StartTooltipSheet
                 buttonXPborderRevsheet.LargeImage = GetImageStream(largeimageSheet)
                 buttonXPborderRevsheet.Image = GetImageStream(largeimageSheet)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXPborderRevsheet.SetContextualHelp(buttonhelp)
                 Dim buttonXPchoose As PushButton = stackeditems(2)
                 ' Specify all or some of the following as required
                 buttonXPchoose.ToolTip = StartTooltipChoose
                 buttonXPchoose.LargeImage = GetImageStream(largeimageChoose)
                 buttonXPchoose.Image = GetImageStream(largeimageChoose)
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXPchoose.SetContextualHelp(buttonhelp)

                 Dim buttoneditXPborderversion As PushButton = currentpanel.AddItem(XPborderRevisions)
                 ' Specify all or some of the following as required
                 buttoneditXPborderversion.ToolTip = StartTooltipversion
                 buttoneditXPborderversion.LargeImage = GetImageStream(largeimageversion)
                 buttoneditXPborderversion.Image = GetImageStream(smallimageversion)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttoneditXPborderversion.SetContextualHelp(buttonhelp)
                 Dim buttoneditXPborderImportCSV As PushButton = currentpanel.AddItem(XPborderImportCSVbutton)
                 ' Specify all or some of the following as required
                 buttoneditXPborderImportCSV.ToolTip = StartTooltipImportCSV
                 buttoneditXPborderImportCSV.LargeImage = GetImageStream(largeimageImportCSV)
                 buttoneditXPborderImportCSV.Image = GetImageStream(smallimageImportCSV)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttoneditXPborderImportCSV.SetContextualHelp(buttonhelp)
                 Dim buttonRemoteXPexterior As PushButton = currentpanel.AddItem(RemoteXPborderReveditexterior)
                 ' Specify all or some of the following as required
                 buttonRemoteXPexterior.ToolTip = StartTooltipRemote
                 buttonRemoteXPexterior.LargeImage = GetImageStream(largeimageRemote)
                 buttonRemoteXPexterior.Image = GetImageStream(smallimageRemote)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonRemoteXPexterior.SetContextualHelp(buttonhelp)


                 Dim buttonXPborderFileUpgrader As PushButton = currentpanel.AddItem(XPborderFileUpgraderbutton)
                 ' Specify all or some of the following as required
                 buttonXPborderFileUpgrader.ToolTip = StartTooltipfileupgrade
                 buttonXPborderFileUpgrader.LargeImage = GetImageStream(largeimagefileupgrade)
                 buttonXPborderFileUpgrader.Image = GetImageStream(smallimagefileupgrade)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonXPborderFileUpgrader.SetContextualHelp(buttonhelp)


                 Dim buttonAconexHandler As PushButton = currentpanel.AddItem(WakeupProject)
                 ' Specify all or some of the following as required
                 buttonAconexHandler.ToolTip = StartTooltipWakeUpRTVXPorter
                 buttonAconexHandler.LargeImage = GetImageStream(largeimageWakeUpRTVXPorter)
                 buttonAconexHandler.Image = GetImageStream(smallimageWakeUpRTVXPorter)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonAconexHandler.SetContextualHelp(buttonhelp)



                 Dim buttonAconex As PushButton = currentpanel.AddItem(AconexHandler)
                 ' Specify all or some of the following as required
                 buttonAconex.ToolTip = StartTooltipAconexHandler
                 buttonAconex.LargeImage = GetImageStream(largeimageAconexHandler)
                 buttonAconex.Image = GetImageStream(smallimageAconexHandler)
                 ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
                 buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
                 buttonAconex.SetContextualHelp(buttonhelp)
                 Exit For
             End If
         Next
         If (panelexists = False) Then
             Dim currentpanelnew As RibbonPanel
             If (istabstabnot = True) Then
                 currentpanelnew = app.CreateRibbonPanel(Tab.AddIns, RTVname)
             Else
                 currentpanelnew = app.CreateRibbonPanel(PELLARELTabname, RTVname)
             End If

             Dim buttonXPborderRevedit As PushButton = currentpanelnew.AddItem(XPborderReveditbutton)
             ' Specify all or some of the following as required
             buttonXPborderRevedit.ToolTip = startbuttontooltip
             buttonXPborderRevedit.LargeImage = GetImageStream(startlargeimage)
             buttonXPborderRevedit.Image = GetImageStream(smallimage)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             Dim buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXPborderRevedit.SetContextualHelp(buttonhelp)
             Dim newitems As List(Of RibbonItem) = currentpanelnew.AddStackedItems(XPborderCurrent, XPborderReveditsheet, XPborderReveditchoose)

             Dim buttonXPborderCurrent As PushButton = newitems(0)


             ' Specify all or some of the following as required
             buttonXPborderCurrent.ToolTip = StartTooltip0
             buttonXPborderCurrent.LargeImage = GetImageStream(LargeImage0)
             buttonXPborderCurrent.Image = GetImageStream(LargeImage0)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXPborderCurrent.SetContextualHelp(buttonhelp)
             Dim buttonXPborderRevsheet As PushButton = newitems(1)


             ' Specify all or some of the following as required
             buttonXPborderRevsheet.ToolTip = StartTooltipSheet
             buttonXPborderRevsheet.LargeImage = GetImageStream(largeimageSheet)
             buttonXPborderRevsheet.Image = GetImageStream(largeimageSheet)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXPborderRevsheet.SetContextualHelp(buttonhelp)

             Dim buttonXPchoose As PushButton = newitems(2)


             ' Specify all or some of the following as required
             buttonXPchoose.ToolTip = StartTooltipChoose
             buttonXPchoose.LargeImage = GetImageStream(largeimageChoose)
             buttonXPchoose.Image = GetImageStream(largeimageChoose)
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXPchoose.SetContextualHelp(buttonhelp)

             Dim buttoneditXPborderversion As PushButton = currentpanelnew.AddItem(XPborderRevisions)
             ' Specify all or some of the following as required
             buttoneditXPborderversion.ToolTip = StartTooltipversion
             buttoneditXPborderversion.LargeImage = GetImageStream(largeimageversion)
             buttoneditXPborderversion.Image = GetImageStream(smallimageversion)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttoneditXPborderversion.SetContextualHelp(buttonhelp)
             Dim buttoneditXPborderImportCSV As PushButton = currentpanelnew.AddItem(XPborderImportCSVbutton)
             ' Specify all or some of the following as required
             buttoneditXPborderImportCSV.ToolTip = StartTooltipImportCSV
             buttoneditXPborderImportCSV.LargeImage = GetImageStream(largeimageImportCSV)
             buttoneditXPborderImportCSV.Image = GetImageStream(smallimageImportCSV)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttoneditXPborderImportCSV.SetContextualHelp(buttonhelp)
             Dim buttonRemoteXPexterior As PushButton = currentpanelnew.AddItem(RemoteXPborderReveditexterior)
             ' Specify all or some of the following as required
             buttonRemoteXPexterior.ToolTip = StartTooltipRemote
             buttonRemoteXPexterior.LargeImage = GetImageStream(largeimageRemote)
             buttonRemoteXPexterior.Image = GetImageStream(smallimageRemote)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonRemoteXPexterior.SetContextualHelp(buttonhelp)

             Dim buttonXPborderFileUpgrader As PushButton = currentpanelnew.AddItem(XPborderFileUpgraderbutton)
             ' Specify all or some of the following as required
             buttonXPborderFileUpgrader.ToolTip = StartTooltipfileupgrade
             buttonXPborderFileUpgrader.LargeImage = GetImageStream(largeimagefileupgrade)
             buttonXPborderFileUpgrader.Image = GetImageStream(smallimagefileupgrade)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonXPborderFileUpgrader.SetContextualHelp(buttonhelp)

             Dim buttonAconexHandler As PushButton = currentpanelnew.AddItem(WakeupProject)
             ' Specify all or some of the following as required
             buttonAconexHandler.ToolTip = StartTooltipWakeUpRTVXPorter
             buttonAconexHandler.LargeImage = GetImageStream(largeimageWakeUpRTVXPorter)
             buttonAconexHandler.Image = GetImageStream(smallimageWakeUpRTVXPorter)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonAconexHandler.SetContextualHelp(buttonhelp)


             Dim buttonAconex As PushButton = currentpanelnew.AddItem(AconexHandler)
             ' Specify all or some of the following as required
             buttonAconex.ToolTip = StartTooltipAconexHandler
             buttonAconex.LargeImage = GetImageStream(largeimageAconexHandler)
             buttonAconex.Image = GetImageStream(smallimageAconexHandler)
             ' Use the ContextualHelp class, see "Pro Revit for developers API 2012 pg. 1224"
             buttonhelp = New Autodesk.Revit.UI.ContextualHelp(Autodesk.Revit.UI.ContextualHelpType.Url, "http://help.example/support/xporter-pro-interface-overview/")
             buttonAconex.SetContextualHelp(buttonhelp)

         End If


         Dim updatefile As String = ReadReg(True, "Update", "Download File", "")
         If (updatefile.Trim <> "") Then
             If System.IO.File.Exists(updatefile) Then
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

 Private Function GetImageStream(ImageFullPath As String) As ImageSource
     Dim strm As System.IO.Stream = My.Application.GetType.Assembly.GetManifestResourceStream(ImageFullPath)
     If strm IsNot Nothing Then
         Dim decoder As New PngBitmapDecoder(strm, BitmapCreateOptions.PreservePixelFormat, BitmapCacheOption.[Default])
         Return decoder.Frames(0)
     End If
 End Function
 Private Shared Function unzipfile(ZipExtractFolder As String, ZipFileToExtract As String) As Boolean
     Try
         Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(ZipFileToExtract)
             Dim ee As Ionic.Zip.ZipEntry
             Dim baseFolder As String = System.IO.Path.GetFullPath(ZipExtractFolder)
             If Not baseFolder.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                 baseFolder &= System.IO.Path.DirectorySeparatorChar
             End If
             For Each ee In zip
                 Dim targetPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseFolder, ee.FileName))
                 If Not targetPath.StartsWith(baseFolder, StringComparison.OrdinalIgnoreCase) Then
                     Return False
                 End If
             Next
             For Each ee In zip
                 ee.Extract(ZipExtractFolder, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
             Next
         End Using
     Catch ex As Exception
         MsgBox(ex.ToString, vbCritical)
         Return False
     End Try

     Return True
 End Function

 Private Shared Sub SaveReg(HKCU As Boolean, subpath As String, keystr As String, regvalue As String)
     Dim regKey As Microsoft.Win32.RegistryKey
     Dim secKey As Microsoft.Win32.RegistryKey
     If HKCU = True Then
         regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\" & regpath & "\" & subpath, True)
         If regKey Is Nothing Then
             secKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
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
     regKey.SetValue(keystr, regvalue)
     regKey.Close()
 End Sub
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
