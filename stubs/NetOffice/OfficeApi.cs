// Stands in for NetOffice's Office wrappers (NetOffice.OfficeApi): command bars kept per Outlook
// window, and the ribbon interfaces an add-in's callbacks receive.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using NetOffice.OfficeApi.Enums;

namespace NetOffice.OfficeApi.Enums
{
    public enum MsoBarPosition { msoBarTop = 1 }

    public enum MsoButtonStyle { msoButtonIcon = 1, msoButtonIconAndCaption = 3 }
}

namespace NetOffice.OfficeApi
{
    public delegate void CommandBarButton_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);

    public interface IRibbonUI
    {
    }

    public interface IRibbonControl
    {
        string Id { get; }
    }

    /// <summary>What Outlook asks an add-in for its ribbon XML.</summary>
    public interface IRibbonExtensibility
    {
        string GetCustomUI(string RibbonID);
    }

    /// <summary>The command bars of one Outlook window (explorer or inspector).</summary>
    public class CommandBars : IEnumerable<CommandBar>
    {
        static readonly ConditionalWeakTable<object, CommandBars> ofWindow = new ConditionalWeakTable<object, CommandBars>();
        internal readonly List<CommandBar> Bars = new List<CommandBar>();

        internal static CommandBars Of(object window) => ofWindow.GetValue(window, w => new CommandBars());

        /// <summary>The bar of that name; throws when there is none.</summary>
        public CommandBar this[object Index] =>
            Bars.FirstOrDefault(b => b.Name == Convert.ToString(Index)) ?? throw new ArgumentException("No command bar " + Index);

        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null)
        {
            var bar = new CommandBar(this, Convert.ToString(Name));
            Bars.Add(bar);
            return bar;
        }

        public IEnumerator<CommandBar> GetEnumerator() => Bars.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class CommandBar
    {
        readonly CommandBars owner;

        internal CommandBar(CommandBars owner, string name)
        {
            this.owner = owner;
            Name = name;
        }

        public string Name { get; }
        public bool Visible { get; set; }
        public MsoBarPosition Position { get; set; }
        public CommandBarControls Controls { get; } = new CommandBarControls();

        public void Delete() => owner.Bars.Remove(this);
    }

    public class CommandBarControls : IEnumerable<CommandBarButton>
    {
        readonly List<CommandBarButton> controls = new List<CommandBarButton>();

        /// <summary>The control with that caption; throws when there is none.</summary>
        public CommandBarButton this[object Index] =>
            controls.FirstOrDefault(c => c.Caption == Convert.ToString(Index)) ?? throw new ArgumentException("No control " + Index);

        /// <summary>Adds a button (Type 1, msoControlButton).</summary>
        public CommandBarButton Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            var button = new CommandBarButton();
            controls.Add(button);
            return button;
        }

        public IEnumerator<CommandBarButton> GetEnumerator() => controls.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class CommandBarButton
    {
        public string Caption { get; set; }
        public MsoButtonStyle Style { get; set; }
        public string OnAction { get; set; }
        public bool Visible { get; set; }
        public bool BuiltInFace { get; set; }
        public stdole.IPictureDisp Picture { get; set; }
        public stdole.IPictureDisp Mask { get; set; }
        public string DescriptionText { get; set; }
        public string TooltipText { get; set; }

        public event CommandBarButton_ClickEventHandler ClickEvent;

        /// <summary>Clicks the button.</summary>
        public void Execute()
        {
            var cancel = false;
            ClickEvent?.Invoke(this, ref cancel);
        }
    }
}

namespace NetOffice.OfficeApi.Tools
{
    /// <summary>The ribbon handed to an add-in's onLoad callback.</summary>
    public class RibbonUI : IRibbonUI
    {
    }

    /// <summary>The ribbon control handed to an add-in's button callbacks.</summary>
    public class RibbonControl : IRibbonControl
    {
        public RibbonControl(string id) { Id = id; }

        public string Id { get; }
    }
}
