/*
 * Removes two named applications from the all-users add-in manifest of the installed Revit 2023
 * and deletes the manifest file once no applications remain in it. Main finds the add-in folder
 * among the installed products and returns quietly if none is found or the folder is missing, then
 * loads, edits, saves and possibly deletes the manifest.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Autodesk.RevitAddIns;

namespace AddinRemove
{
    static class AddinRemove
    {
        /// <summary>
        /// Main entry point for the application.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            string AddinName = "PELLARELTools_2023.addin";
            List<string> SApp2Kill = new List<string>(new string[] { "PELLAREL Xporter Pro", "PELLAREL Xporter Pro Scheduler" });
            String InstallPath = "";
            // If several installed products report the 2023 version, the folder of the last one
            // enumerated wins.
            foreach (RevitProduct REntry in RevitProductUtility.GetAllInstalledRevitProducts())
            {
                if (REntry.Version == RevitVersion.Revit2023)
                {
                    InstallPath = REntry.AllUsersAddInFolder;
                }
            }
            if (InstallPath == "")
            {
                return;
            }
            if (!Directory.Exists(InstallPath))
            {
                return;
            }
            if (File.Exists(InstallPath + "\\" + AddinName))
            {
                RevitAddInManifest myAddinMan = AddInManifestUtility.GetRevitAddInManifest(InstallPath + "\\" + AddinName);
                // Matches are gathered before removal so the collection being enumerated is not
                // changed during the loop.
                List<RevitAddInApplication> SRAA2Kill = new List<RevitAddInApplication>();
                foreach (RevitAddInApplication EntryRAA in myAddinMan.AddInApplications)
                {
                    if (SApp2Kill.Contains(EntryRAA.Name))
                    {
                        SRAA2Kill.Add(EntryRAA);
                    }
                }
                foreach (RevitAddInApplication EntryRAA in SRAA2Kill)
                {
                    myAddinMan.AddInApplications.Remove(EntryRAA);
                }
                myAddinMan.Save();
                // Save runs before this check, so an emptied manifest is written first; a failed
                // delete is ignored and the empty file stays.
                if (myAddinMan.AddInApplications.Count == 0)
                {
                    try
                    {
                        File.Delete(InstallPath + "\\" + AddinName);
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }
    }
}
