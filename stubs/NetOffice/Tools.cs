// Stands in for NetOffice: the add-in attributes, the registration helpers and the add-in interface
// that Outlook calls (NetOffice, NetOffice.Tools).
using System;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace NetOffice
{
    public class DebugConsole
    {
        public static DebugConsole Default { get; } = new DebugConsole();

        public void WriteException(Exception exception) => Console.Error.WriteLine(exception);
    }
}

namespace NetOffice.Tools
{
    /// <summary>
    /// The real connect mode has more values (ext_cm_AfterStartup is 0, ext_cm_External 2,
    /// ext_cm_CommandLine 3). The disconnect mode below also has ext_dm_UserClosed as 1, among
    /// others. This stub keeps one value of each.
    /// </summary>
    public enum ext_ConnectMode { ext_cm_Startup = 1 }

    public enum ext_DisconnectMode { ext_dm_HostShutdown = 0 }

    public enum RegistrySaveLocation { LocalMachine, CurrentUser }

    public enum RegisterMode { Replace, CallBefore, CallAfter, CallBeforeAndAfter }

    public enum RegisterCall { Replace, CallBefore, CallAfter }

    public enum RegisterErrorMethodKind { Register }

    public enum ErrorMethodKind { OnConnection, OnStartupComplete, OnBeginShutdown, OnDisconnection }

    public delegate void OnConnectionEventHandler(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom);

    public delegate void OnStartupCompleteEventHandler(ref Array custom);

    public delegate void OnBeginShutdownEventHandler(ref Array custom);

    public delegate void OnDisconnectionEventHandler(ext_DisconnectMode RemoveMode, ref Array custom);

    /// <summary>What Outlook calls on a COM add-in while loading and unloading it.</summary>
    public interface IDTExtensibility2
    {
        /// <summary>
        /// The real IDTExtensibility2 has a fifth member, OnAddInsUpdate, which the host calls when
        /// the list of add-ins changes. It is absent here, so an add-in built on these stubs never
        /// receives it.
        /// </summary>
        void OnConnection(object Application, ext_ConnectMode ConnectMode, object AddInInst, ref Array custom);
        void OnStartupComplete(ref Array custom);
        void OnBeginShutdown(ref Array custom);
        void OnDisconnection(ext_DisconnectMode RemoveMode, ref Array custom);
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class COMAddinAttribute : Attribute
    {
        public COMAddinAttribute(string name, string description, int loadBehavior)
        {
            Name = name;
            Description = description;
            LoadBehavior = loadBehavior;
        }

        public string Name { get; }
        public string Description { get; }
        public int LoadBehavior { get; }
        /// <summary>-1: no CommandLineSafe value.</summary>
        public int CommandLineSafe { get; set; } = -1;
    }

    /// <summary>Names the embedded resource that holds the add-in's ribbon XML.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class CustomUIAttribute : Attribute
    {
        public CustomUIAttribute(string value) { Value = value; }

        public string Value { get; }
    }

    [AttributeUsage(AttributeTargets.Class)]
    public class RegistryLocationAttribute : Attribute
    {
        public RegistryLocationAttribute(RegistrySaveLocation value) { Value = value; }

        public RegistrySaveLocation Value { get; }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public class RegisterFunctionAttribute : Attribute
    {
        public RegisterFunctionAttribute(RegisterMode value) { Value = value; }

        public RegisterMode Value { get; }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public class RegisterErrorHandlerAttribute : Attribute
    {
    }

    /// <summary>Reads the registration attributes of an add-in class.</summary>
    public static class AttributeHelper
    {
        static MethodInfo StaticMethodWith<T>(Type type) where T : Attribute =>
            type.GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static).FirstOrDefault(m => m.GetCustomAttribute<T>() != null);

        public static bool GetRegisterAttribute(Type type, out MethodInfo method, out RegisterFunctionAttribute attribute)
        {
            method = StaticMethodWith<RegisterFunctionAttribute>(type);
            attribute = method?.GetCustomAttribute<RegisterFunctionAttribute>();
            return method != null;
        }

        public static MethodInfo GetRegisterErrorMethod(Type type) => StaticMethodWith<RegisterErrorHandlerAttribute>(type);

        public static GuidAttribute GetGuidAttribute(Type type) => type.GetCustomAttribute<GuidAttribute>();

        public static ProgIdAttribute GetProgIDAttribute(Type type) => type.GetCustomAttribute<ProgIdAttribute>();

        public static RegistryLocationAttribute GetRegistryLocationAttribute(Type type) => type.GetCustomAttribute<RegistryLocationAttribute>();

        public static COMAddinAttribute GetCOMAddinAttribute(Type type) => type.GetCustomAttribute<COMAddinAttribute>();
    }
}
