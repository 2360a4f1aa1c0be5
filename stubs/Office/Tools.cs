// Stand-in for the add-in runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Outlook and
// Microsoft.VisualStudio.Tools.Applications.Runtime): the add-in base class with its Startup and
// Shutdown events, the factory, custom task panes and form-region collections. A host starts an
// add-in with RunStartup and ends it with RunShutdown, as the runtime does.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute
    {
        public StartupObjectAttribute(int number) { Number = number; }
        public int Number { get; private set; }
    }

    /// <summary>The cached-data host; this runtime keeps no cached data.</summary>
    public interface ICachedDataHost
    {
        bool IsCacheInitialized { get; }
        void FillCachedData(object hostItem);
        void StartCaching(object hostItem, string memberName);
        void StopCaching(object hostItem, string memberName);
        bool IsCached(object hostItem, string memberName);
        bool NeedsFill(object hostItem, string memberName);
    }
}

namespace Microsoft.Office.Tools
{
    /// <summary>
    /// This pane keeps only its control, title, window and visibility, whereas the runtime's pane
    /// also has a width, a height and a dock position.
    /// </summary>
    public class CustomTaskPane
    {
        private bool visible;

        internal CustomTaskPane(UserControl control, string title, object window)
        {
            Control = control;
            Title = title;
            Window = window;
        }

        public UserControl Control { get; private set; }
        public string Title { get; private set; }
        public object Window { get; private set; }

        public bool Visible
        {
            get { return visible; }
            set
            {
                if (visible == value) return;
                visible = value;
                var handler = VisibleChanged;
                if (handler != null) handler(this, EventArgs.Empty);
            }
        }

        public event EventHandler VisibleChanged;
    }

    public class CustomTaskPaneCollection : IEnumerable, IDisposable
    {
        private readonly List<CustomTaskPane> items = new List<CustomTaskPane>();

        public int Count { get { return items.Count; } }

        /// <summary>Host side: raised when a pane is added, so the host can show it in its window.</summary>
        public event EventHandler<PaneEventArgs> PaneAdded;

        public CustomTaskPane Add(UserControl control, string title, object window)
        {
            var pane = new CustomTaskPane(control, title, window);
            items.Add(pane);
            var handler = PaneAdded;
            if (handler != null) handler(this, new PaneEventArgs(pane));
            return pane;
        }

        public bool Remove(CustomTaskPane pane) { return items.Remove(pane); }

        public void BeginInit() { }
        public void EndInit() { }

        public void Dispose()
        {
            foreach (var p in items) p.Control.Dispose();
            items.Clear();
        }

        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }
    }

    public class PaneEventArgs : EventArgs
    {
        public PaneEventArgs(CustomTaskPane pane) { Pane = pane; }
        public CustomTaskPane Pane { get; private set; }
    }
}

namespace Microsoft.Office.Tools.Outlook
{
    using Microsoft.Office.Tools.Ribbon;
    using Microsoft.VisualStudio.Tools.Applications.Runtime;

    public interface IFormRegion { }

    public class FormRegionCollectionBase : IEnumerable
    {
        private readonly IList<IFormRegion> list;
        public FormRegionCollectionBase(IList<IFormRegion> list) { this.list = list; }
        public int Count { get { return list.Count; } }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Factory
    {
        private readonly RibbonFactory ribbonFactory = new RibbonFactory();

        /// <summary>Host side: the task-pane collections that add-ins made through this factory.</summary>
        public List<CustomTaskPaneCollection> TaskPaneCollections { get; private set; }

        public Factory() { TaskPaneCollections = new List<CustomTaskPaneCollection>(); }

        public RibbonFactory GetRibbonFactory() { return ribbonFactory; }

        /// <summary>
        /// All five arguments are ignored here; the collection is only recorded in
        /// TaskPaneCollections so that a host can find its panes.
        /// </summary>
        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(IServiceProvider serviceProvider, object hostItem, string primaryCookie, string identifier, object containerComponent)
        {
            var panes = new CustomTaskPaneCollection();
            TaskPaneCollections.Add(panes);
            return panes;
        }
    }

    /// <summary>Host side: hands the add-in its host items by type.</summary>
    public class HostServices : IServiceProvider
    {
        private readonly Dictionary<Type, object> services = new Dictionary<Type, object>();
        public void Add(Type type, object service) { services[type] = service; }
        public object GetService(Type serviceType) { object s; return services.TryGetValue(serviceType, out s) ? s : null; }
    }

    public abstract class OutlookAddInBase : System.ComponentModel.Component
    {
        private readonly IServiceProvider serviceProvider;

        protected OutlookAddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        {
            this.serviceProvider = serviceProvider;
        }

        public event EventHandler Startup;
        public event EventHandler Shutdown;

        protected ICachedDataHost DataHost { get { return null; } }

        /// <summary>Runtime side: initialise the add-in and raise Startup.</summary>
        public void RunStartup()
        {
            Initialize();
            InitializeDataBindings();
            FinishInitialization();
        }

        /// <summary>Runtime side: raise Shutdown.</summary>
        public void RunShutdown() { OnShutdown(); }

        protected virtual void Initialize() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void FinishInitialization() { OnStartup(); }

        protected virtual void OnStartup()
        {
            var handler = Startup;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        protected virtual void OnShutdown()
        {
            var handler = Shutdown;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        protected void BeginInit() { }
        protected void EndInit() { }

        /// <summary>
        /// The name is ignored here and the item is looked up by type alone, so any type that was
        /// not added to the service provider gives null.
        /// </summary>
        protected T GetHostItem<T>(Type type, string name) { return (T)serviceProvider.GetService(type); }

        public IList<IFormRegion> GetFormRegions() { return new List<IFormRegion>(); }

        /// <summary>
        /// This collection always starts empty here, whereas the runtime fills it with the form
        /// regions that are open in the given window.
        /// </summary>
        public FormRegionCollectionBase GetFormRegions(object window, Type collectionType)
        {
            return (FormRegionCollectionBase)Activator.CreateInstance(collectionType, new object[] { new List<IFormRegion>() });
        }
    }
}
