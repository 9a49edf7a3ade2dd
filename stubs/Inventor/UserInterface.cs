// Stand-in for the host's object model: command definitions and the ribbon the main window shows.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor
{
    public class CommandManager
    {
        public ControlDefinitions ControlDefinitions { get; } = new ControlDefinitions();
    }

    /// <summary>A host collection: items by 1-based number or by internal name.</summary>
    public abstract class NamedItems<T> : IEnumerable where T : class
    {
        protected readonly List<T> _items = new List<T>();
        private readonly Func<T, string> _name;
        protected NamedItems(Func<T, string> name) { _name = name; }
        public int Count => _items.Count;
        public T this[object Index] =>
            Index is int i ? _items[i - 1] : _items.Find(t => _name(t) == (string)Index) ?? throw new ArgumentException("Nothing named " + Index);
        public IEnumerator GetEnumerator() => _items.GetEnumerator();
    }

    public class ControlDefinitions : NamedItems<ButtonDefinition>
    {
        public ControlDefinitions() : base(b => b.InternalName) { }

        public ButtonDefinition AddButtonDefinition(string DisplayName, string InternalName, CommandTypesEnum Classification,
            object ClientId = null, string DescriptionText = "", string ToolTipText = "", object StandardIcon = null,
            object LargeIcon = null, ButtonDisplayEnum ButtonDisplay = ButtonDisplayEnum.kDisplayTextInLearningMode)
        {
            if (_items.Exists(b => b.InternalName == InternalName))
                throw new ArgumentException("A control definition named " + InternalName + " already exists.");
            var definition = new ButtonDefinition
            {
                DisplayName = DisplayName, InternalName = InternalName, Classification = Classification,
                ClientId = ClientId as string, DescriptionText = DescriptionText, ToolTipText = ToolTipText,
                StandardIcon = StandardIcon, LargeIcon = LargeIcon, ButtonDisplay = ButtonDisplay
            };
            _items.Add(definition);
            return definition;
        }
    }

    public delegate void ButtonDefinitionSink_OnExecuteEventHandler(NameValueMap Context);

    public class ButtonDefinition
    {
        public string DisplayName { get; set; }
        public string InternalName { get; internal set; }
        public CommandTypesEnum Classification { get; internal set; }
        public string ClientId { get; internal set; }
        public string DescriptionText { get; set; }
        public string ToolTipText { get; set; }
        public object StandardIcon { get; set; }
        public object LargeIcon { get; set; }
        public ButtonDisplayEnum ButtonDisplay { get; set; }

        public event ButtonDefinitionSink_OnExecuteEventHandler OnExecute;

        /// <summary>Runs the command as a click on its control does.</summary>
        public void Execute()
        {
            OnExecute?.Invoke(new NameValueMap());
        }
    }

    public class UserInterfaceManager
    {
        internal UserInterfaceManager(Application application) { Ribbons = new Ribbons(application); }
        public Ribbons Ribbons { get; }
        public UserInterfaceEvents UserInterfaceEvents { get; } = new UserInterfaceEvents();
    }

    public delegate void UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler(NameValueMap Context);

    public class UserInterfaceEvents
    {
        /// <summary>
        /// Never raised in this stub, unlike Inventor, which raises it when the ribbon is reset.
        /// </summary>
        public event UserInterfaceEventsSink_OnResetRibbonInterfaceEventHandler OnResetRibbonInterface;
    }

    /// <summary>The ribbons by environment: ZeroDoc, Part, Assembly, Drawing, Presentation.</summary>
    public class Ribbons : NamedItems<Ribbon>
    {
        internal Ribbons(Application application) : base(r => r.InternalName)
        {
            // The ribbons start with no tabs, so looking up one of Inventor's built-in tabs by
            // name throws here.
            foreach (var name in new[] { "ZeroDoc", "Part", "Assembly", "Drawing", "Presentation" })
                _items.Add(new Ribbon(application, name));
        }
    }

    public class Ribbon
    {
        internal Ribbon(Application application, string name) { InternalName = name; RibbonTabs = new RibbonTabs(application); }
        public string InternalName { get; }
        public RibbonTabs RibbonTabs { get; }
    }

    public class RibbonTabs : NamedItems<RibbonTab>
    {
        private readonly Application _application;
        internal RibbonTabs(Application application) : base(i => i.InternalName) { _application = application; }

        /// <summary>
        /// The target, insert-before and Contextual arguments are ignored, and the tab always goes
        /// last.
        /// </summary>
        public RibbonTab Add(string DisplayName, string InternalName, string ClientId, string TargetTabInternalName = "", bool InsertBeforeTargetTab = false, bool Contextual = false)
        {
            var tab = new RibbonTab(_application) { DisplayName = DisplayName, InternalName = InternalName, ClientId = ClientId };
            _items.Add(tab);
            return tab;
        }
    }

    public class RibbonTab
    {
        internal RibbonTab(Application application) { RibbonPanels = new RibbonPanels(application); }
        public string DisplayName { get; internal set; }
        public string InternalName { get; internal set; }
        public string ClientId { get; internal set; }
        public RibbonPanels RibbonPanels { get; }
    }

    public class RibbonPanels : NamedItems<RibbonPanel>
    {
        private readonly Application _application;
        internal RibbonPanels(Application application) : base(i => i.InternalName) { _application = application; }

        /// <summary>
        /// The target and insert-before arguments are ignored, and the panel always goes last.
        /// </summary>
        public RibbonPanel Add(string DisplayName, string InternalName, string ClientId, string TargetPanelInternalName = "", bool InsertBeforeTargetPanel = false)
        {
            var panel = new RibbonPanel(_application) { DisplayName = DisplayName, InternalName = InternalName, ClientId = ClientId };
            _items.Add(panel);
            return panel;
        }
    }

    public class RibbonPanel
    {
        internal RibbonPanel(Application application) { CommandControls = new CommandControls(application); }
        public string DisplayName { get; internal set; }
        public string InternalName { get; internal set; }
        public string ClientId { get; internal set; }
        public CommandControls CommandControls { get; }
    }

    public class CommandControls : NamedItems<CommandControl>
    {
        private readonly Application _application;
        internal CommandControls(Application application) : base(i => i.InternalName) { _application = application; }

        /// <summary>
        /// The target and insert-before arguments are ignored, and the control always goes last.
        /// </summary>
        public CommandControl AddButton(ButtonDefinition ButtonDefinition, bool UseLargeIcon = false, bool ShowText = true, string TargetControlInternalName = "", bool InsertBeforeTargetControl = false)
        {
            var control = new CommandControl { ControlDefinition = ButtonDefinition, UseLargeIcon = UseLargeIcon, ShowText = ShowText };
            _items.Add(control);
            _application.RefreshRibbon();
            return control;
        }
    }

    public class CommandControl
    {
        public ButtonDefinition ControlDefinition { get; internal set; }
        public string InternalName => ControlDefinition.InternalName;
        public bool UseLargeIcon { get; internal set; }
        public bool ShowText { get; internal set; }
    }

    // Named by a button's handlers; the stand-in raises no user input or marking menus.
    public class UserInputEvents { }
    public class RadialMarkingMenu { }
    public class ObjectsEnumerator { }
    public class InteractionEvents { }
    public class SelectEvents { }
    public class MouseEvents { }
    public class View
    {
        /// <summary>
        /// Does nothing, while Inventor fits the view to the model.
        /// </summary>
        public void Fit(bool Redraw = true) { }
    }
}
