/*
 * Checks that AddinRemove.Main strips only this product's applications from a Revit 2023 manifest,
 * deletes that manifest once nothing else is left in it, and leaves another year's manifest
 * untouched. Each check first calls MakeManifest, which builds a fresh temp root laid out like
 * ProgramData and points the ProgramData variable at it, so the next Main run finds only that
 * root.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using Xunit;

public class AddinRemoveTests
{
    static string MakeManifest(string year, params string[] applicationNames)
    {
        string programData = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
        string folder = Path.Combine(programData, "Autodesk", "Revit", "Addins", year);
        Directory.CreateDirectory(folder);
        string manifest = Path.Combine(folder, "PELLARELTools_2023.addin");
        // Every AddIn is typed Application because the manifest reader skips entries of other
        // types.
        new XDocument(new XElement("RevitAddIns", applicationNames.Select(name =>
            new XElement("AddIn", new XAttribute("Type", "Application"), new XElement("Name", name))))).Save(manifest);
        // The variable is process-wide, so every later Main run reads only this new root, and
        // manifests from earlier calls are no longer found.
        Environment.SetEnvironmentVariable("ProgramData", programData);
        return manifest;
    }

    static string[] ApplicationNames(string manifest) =>
        XDocument.Load(manifest).Root.Elements("AddIn").Select(e => (string)e.Element("Name")).ToArray();

    [Fact]
    public void MainRemovesOnlyThisProductsApplicationsFromTheRevit2023Manifest()
    {
        string mixed = MakeManifest("2023", "PELLAREL Xporter Pro", "Other Vendor Tool", "PELLAREL Xporter Pro Scheduler");
        global::AddinRemove.AddinRemove.Main();
        Assert.Equal(new[] { "Other Vendor Tool" }, ApplicationNames(mixed));

        string oursOnly = MakeManifest("2023", "PELLAREL Xporter Pro", "PELLAREL Xporter Pro Scheduler");
        global::AddinRemove.AddinRemove.Main();
        Assert.False(File.Exists(oursOnly));

        // The 2024 folder passes the four-digit folder check but has no RevitVersion member, so it
        // is listed as Unknown rather than Revit2023.
        string otherYear = MakeManifest("2024", "PELLAREL Xporter Pro");
        string before = File.ReadAllText(otherYear);
        global::AddinRemove.AddinRemove.Main();
        Assert.Equal(before, File.ReadAllText(otherYear));
    }
}
