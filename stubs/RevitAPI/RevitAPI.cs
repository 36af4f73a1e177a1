// Stand-in for Revit, the CAD host that loads the add-in: not Revit itself, only the
// types and members the add-in and its example call, keeping the tabs, panels and
// buttons it is given so that they can be listed.
using System;
using System.Collections.Generic;
using System.Windows.Media;

namespace Autodesk.Revit.Attributes
{
    public enum TransactionMode { Manual }
    public enum RegenerationOption { Manual }

    [AttributeUsage(AttributeTargets.Class)]
    public class TransactionAttribute : Attribute
    {
        public TransactionAttribute(TransactionMode mode) { }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class RegenerationAttribute : Attribute
    {
        public RegenerationAttribute(RegenerationOption option) { }
    }
}

namespace Autodesk.Revit.Exceptions
{
    public class InvalidOperationException : Exception
    {
        public InvalidOperationException(string message) : base(message) { }
    }
}

namespace Autodesk.Revit.UI
{
    public enum Result { Succeeded, Failed }
    public enum Tab { AddIns }
    public enum ContextualHelpType { Url }

    public interface IExternalApplication
    {
        Result OnStartup(UIControlledApplication application);
        Result OnShutdown(UIControlledApplication application);
    }

    public class UIApplication { }

    public class UIControlledApplication
    {
        const string AddInsTabName = "Add-Ins";
        const int MaxCustomTabs = 20;
        readonly Dictionary<string, List<RibbonPanel>> tabs = new Dictionary<string, List<RibbonPanel>>
        {
            { AddInsTabName, new List<RibbonPanel>() }
        };

        public void CreateRibbonTab(string tabName)
        {
            if (tabs.Count > MaxCustomTabs)
                throw new Exceptions.InvalidOperationException("No more custom tabs can be created.");
            tabs.Add(tabName, new List<RibbonPanel>());
        }

        List<RibbonPanel> PanelsOf(string tabName)
        {
            if (!tabs.ContainsKey(tabName))
                throw new ArgumentException("There is no tab named " + tabName + ".");
            return tabs[tabName];
        }

        public List<RibbonPanel> GetRibbonPanels(string tabName) => new List<RibbonPanel>(PanelsOf(tabName));

        public List<RibbonPanel> GetRibbonPanels(Tab tab) => GetRibbonPanels(AddInsTabName);

        public RibbonPanel CreateRibbonPanel(string tabName, string panelName)
        {
            var panel = new RibbonPanel(panelName);
            PanelsOf(tabName).Add(panel);
            return panel;
        }

        public RibbonPanel CreateRibbonPanel(Tab tab, string panelName) => CreateRibbonPanel(AddInsTabName, panelName);
    }

    public class RibbonPanel
    {
        readonly List<RibbonItem> items = new List<RibbonItem>();

        internal RibbonPanel(string name) { Name = name; }

        public string Name { get; }

        public IList<RibbonItem> GetItems() => items.AsReadOnly();

        public RibbonItem AddItem(PushButtonData data)
        {
            if (items.Exists(item => item.Name == data.Name))
                throw new ArgumentException("An item named " + data.Name + " already exists in the panel.");
            var button = new PushButton(data);
            items.Add(button);
            return button;
        }

        public List<RibbonItem> AddStackedItems(PushButtonData data1, PushButtonData data2, PushButtonData data3)
        {
            return new List<RibbonItem> { AddItem(data1), AddItem(data2), AddItem(data3) };
        }
    }

    public class PushButtonData
    {
        /// <summary>
        /// The text argument is dropped here, whereas Revit keeps it as the button's displayed text
        /// (ButtonData.Text, then ItemText on the created button).
        /// </summary>
        public PushButtonData(string name, string text, string assemblyName, string className)
        {
            Name = name;
            AssemblyName = assemblyName;
            ClassName = className;
        }

        public string Name { get; }
        public string AssemblyName { get; }
        public string ClassName { get; }
        public string ToolTip { get; set; }
        public string LongDescription { get; set; }
    }

    public class RibbonItem
    {
        internal RibbonItem(string name) { Name = name; }

        public string Name { get; }
        public string ToolTip { get; set; }
    }

    public class PushButton : RibbonItem
    {
        ContextualHelp help;

        /// <summary>
        /// Only ToolTip is copied from the data, whereas Revit also carries LongDescription over to
        /// the button; this RibbonItem has no such member.
        /// </summary>
        internal PushButton(PushButtonData data) : base(data.Name)
        {
            AssemblyName = data.AssemblyName;
            ClassName = data.ClassName;
            ToolTip = data.ToolTip;
        }

        public string AssemblyName { get; }
        public string ClassName { get; }
        public ImageSource LargeImage { get; set; }
        public ImageSource Image { get; set; }

        public void SetContextualHelp(ContextualHelp contextualHelp) { help = contextualHelp; }
        public ContextualHelp GetContextualHelp() => help;
    }

    public class ContextualHelp
    {
        /// <summary>
        /// helpType is ignored here, whereas Revit's ContextualHelp keeps it as its HelpType.
        /// </summary>
        public ContextualHelp(ContextualHelpType helpType, string helpPath)
        {
            HelpPath = helpPath;
        }

        public string HelpPath { get; }
    }
}
