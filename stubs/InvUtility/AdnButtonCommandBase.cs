// Stand-in for the add-in helper library: the base of a ribbon button command.
using System;
using System.Drawing;
using System.Reflection;
using Inventor;

namespace Autodesk.ADN.InvUtility.CommandUtils
{
    [AttributeUsage(AttributeTargets.Class)]
    public class AdnCommandAttribute : Attribute { }

    public abstract class AdnButtonCommandBase
    {
        protected AdnButtonCommandBase(Inventor.Application application) { Application = application; }

        public Inventor.Application Application { get; }
        public ButtonDefinition ControlDefinition { get; private set; }

        public abstract string DisplayName { get; }
        public abstract string InternalName { get; }
        public abstract CommandTypesEnum Classification { get; }
        public abstract string ClientId { get; }
        public abstract string Description { get; }
        public abstract string ToolTipText { get; }
        public abstract ButtonDisplayEnum ButtonDisplay { get; }
        public abstract string StandardIconName { get; }
        public abstract string LargeIconName { get; }

        protected abstract void OnExecute(NameValueMap context);
        protected abstract void OnHelp(NameValueMap context);

        /// <summary>Ends the running command; a button command holds nothing to release.</summary>
        protected void Terminate() { }

        internal void Register(Assembly resources)
        {
            ControlDefinition = Application.CommandManager.ControlDefinitions.AddButtonDefinition(
                DisplayName, InternalName, Classification, ClientId, Description, ToolTipText,
                LoadIcon(resources, StandardIconName), LoadIcon(resources, LargeIconName), ButtonDisplay);
            ControlDefinition.OnExecute += OnExecute;
        }

        // A missing icon gives no image.
        private static Icon LoadIcon(Assembly resources, string name)
        {
            using (var stream = name == null ? null : resources.GetManifestResourceStream(name))
                return stream == null ? null : new Icon(stream);
        }
    }
}
