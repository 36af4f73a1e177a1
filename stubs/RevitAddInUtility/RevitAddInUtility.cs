// Replacement for Revit's add-in utility library (Autodesk.RevitAddIns), which can't be had:
// the members AddinRemove calls, doing the real work. Installed products are found from where
// their all-users add-ins folders stand (<ProgramData>/Autodesk/Revit/Addins/<year>), and
// .addin manifests are read and saved as XML.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Autodesk.RevitAddIns
{
    public enum RevitVersion { Unknown, Revit2023 }

    public class RevitProduct
    {
        internal RevitProduct(RevitVersion version, string allUsersAddInFolder)
        {
            Version = version;
            AllUsersAddInFolder = allUsersAddInFolder;
        }

        public RevitVersion Version { get; }
        public string AllUsersAddInFolder { get; }
    }

    public static class RevitProductUtility
    {
        public static List<RevitProduct> GetAllInstalledRevitProducts()
        {
            string programData = Environment.GetEnvironmentVariable("ProgramData");
            if (string.IsNullOrEmpty(programData))
                programData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
            string addinsRoot = Path.Combine(programData, "Autodesk", "Revit", "Addins");
            var products = new List<RevitProduct>();
            if (!Directory.Exists(addinsRoot))
                return products;
            foreach (string folder in Directory.GetDirectories(addinsRoot))
            {
                string year = Path.GetFileName(folder);
                if (year.Length != 4 || !year.All(char.IsDigit))
                    continue;
                RevitVersion version;
                if (!Enum.TryParse("Revit" + year, out version))
                    version = RevitVersion.Unknown;
                products.Add(new RevitProduct(version, folder));
            }
            return products;
        }
    }

    public class RevitAddInApplication
    {
        internal RevitAddInApplication(XElement element)
        {
            Element = element;
            Name = (string)element.Element("Name");
        }

        internal XElement Element { get; }
        public string Name { get; }
    }

    public class RevitAddInManifest
    {
        readonly string path;
        readonly XDocument document;
        readonly List<RevitAddInApplication> loaded;

        internal RevitAddInManifest(string path)
        {
            this.path = path;
            using (FileStream stream = File.OpenRead(path))
                document = XDocument.Load(stream, LoadOptions.PreserveWhitespace);
            // Only AddIn elements of Type Application are exposed here, whereas Revit's manifest
            // class also lists commands and database applications in their own collections.
            loaded = document.Root.Elements("AddIn")
                .Where(e => (string)e.Attribute("Type") == "Application")
                .Select(e => new RevitAddInApplication(e))
                .ToList();
            AddInApplications = new List<RevitAddInApplication>(loaded);
        }

        public List<RevitAddInApplication> AddInApplications { get; }

        public void Save()
        {
            // Only applications removed from AddInApplications reach the file, and ones added to
            // the list are not written, whereas Revit's Save writes out the whole list.
            foreach (RevitAddInApplication application in loaded.Except(AddInApplications).ToList())
            {
                if (application.Element.PreviousNode is XText indent && string.IsNullOrWhiteSpace(indent.Value))
                    indent.Remove();
                application.Element.Remove();
                loaded.Remove(application);
            }
            document.Save(path);
        }
    }

    public static class AddInManifestUtility
    {
        public static RevitAddInManifest GetRevitAddInManifest(string manifestFile) => new RevitAddInManifest(manifestFile);
    }
}
