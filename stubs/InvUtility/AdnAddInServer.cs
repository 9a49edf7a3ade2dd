// Stand-in for the add-in helper library: an add-in server that creates every [AdnCommand] class of
// the add-in assembly, gives each a button definition with the icons from the add-in's manifest
// resources, and builds the ribbon from the add-in's ribbon XML resource:
// <Ribbons><Ribbon name="Part"><Tab name=".." displayName=".."><Panel name=".." displayName="..">
// <Button internalName=".." largeIcon="true"/></Panel></Tab></Ribbon></Ribbons>
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Autodesk.ADN.InvUtility.CommandUtils;
using Inventor;

namespace Autodesk.ADN.InvUtility.AddIn
{
    public abstract class AdnAddInServer : ApplicationAddInServer
    {
        private readonly List<AdnButtonCommandBase> _commands = new List<AdnButtonCommandBase>();

        /// <summary>Manifest name of the ribbon XML in the add-in assembly.</summary>
        public abstract string RibbonResource { get; }

        public virtual object Automation => null;

        public virtual void Activate(ApplicationAddInSite addInSiteObject, bool firstTime)
        {
            var assembly = GetType().Assembly;
            foreach (var type in assembly.GetTypes().Where(t => !t.IsAbstract && t.IsDefined(typeof(AdnCommandAttribute), false)
                                                             && typeof(AdnButtonCommandBase).IsAssignableFrom(t)))
            {
                var command = (AdnButtonCommandBase)Activator.CreateInstance(type, addInSiteObject);
                command.Register(assembly);
                _commands.Add(command);
            }
            BuildRibbon(addInSiteObject.Application, assembly);
        }

        public virtual void Deactivate() => _commands.Clear();

        public virtual void ExecuteCommand(int commandID) { }

        private void BuildRibbon(Inventor.Application application, Assembly assembly)
        {
            using (var stream = assembly.GetManifestResourceStream(RibbonResource))
            {
                if (stream == null) throw new InvalidOperationException("Missing ribbon resource " + RibbonResource);
                var definitions = application.CommandManager.ControlDefinitions;
                foreach (var ribbonXml in XDocument.Load(stream).Root.Elements("Ribbon"))
                {
                    var ribbon = application.UserInterfaceManager.Ribbons[(string)ribbonXml.Attribute("name")];
                    foreach (var tabXml in ribbonXml.Elements("Tab"))
                    {
                        var tab = ribbon.RibbonTabs.Add((string)tabXml.Attribute("displayName"), (string)tabXml.Attribute("name"), ClientId);
                        foreach (var panelXml in tabXml.Elements("Panel"))
                        {
                            var panel = tab.RibbonPanels.Add((string)panelXml.Attribute("displayName"), (string)panelXml.Attribute("name"), ClientId);
                            foreach (var buttonXml in panelXml.Elements("Button"))
                            {
                                var name = (string)buttonXml.Attribute("internalName");
                                // A control whose command the add-in does not hold is left out.
                                var definition = definitions.Cast<ButtonDefinition>().FirstOrDefault(d => d.InternalName == name);
                                if (definition != null)
                                    panel.CommandControls.AddButton(definition, (bool?)buttonXml.Attribute("largeIcon") ?? false);
                            }
                        }
                    }
                }
            }
        }

        private string ClientId => GetType().GUID.ToString("B");
    }
}
