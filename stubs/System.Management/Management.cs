// Stand-in for System.Management (WMI) on the target computers, with only the members that 003's
// Core calls. There is no WMI here: a target computer \\HOST is the folder /HOST on this machine,
// and its drive C: the folder /HOST/C$ (the admin share \\HOST\C$ that MONO_IOMAP=all gives).
// CIM_DataFile and Win32_Directory queries and their Delete work on those folders,
// Win32_Process Create runs the command line on this machine with its drive paths mapped to the
// target's folders, and Win32_OperatingSystem Win32Shutdown records its request in
// /HOST/Win32Shutdown.log instead of shutting anything down. A host with no folder cannot be
// reached, as a computer that is not on the network; a connection to this computer refuses a
// user name, as WMI does.
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Management
{
    public enum ImpersonationLevel { Default, Anonymous, Identify, Impersonate, Delegate }

    public enum AuthenticationLevel { Default, None, Connect, Call, Packet, PacketIntegrity, PacketPrivacy, Unchanged = -1 }

    public class ConnectionOptions
    {
        public string Username { get; set; }
        public string Password { get; set; }
        public ImpersonationLevel Impersonation { get; set; }
        public AuthenticationLevel Authentication { get; set; }
        public TimeSpan Timeout { get; set; }
        public bool EnablePrivileges { get; set; }
    }

    public class ObjectGetOptions { }

    public class InvokeMethodOptions { }

    public class ManagementPath
    {
        public ManagementPath(string path) { Path = path; }
        public string Path { get; set; }
    }

    public class ObjectQuery
    {
        public ObjectQuery(string query) { QueryString = query; }
        public string QueryString { get; set; }
    }

    /// <summary>
    /// A connection to \\HOST\root\cimv2: the folder /HOST stands for the computer.
    /// </summary>
    public class ManagementScope
    {
        public ManagementScope(string path, ConnectionOptions options)
        {
            Options = options ?? new ConnectionOptions();
            Host = path.TrimStart('\\', '/').Split('\\', '/')[0].Trim();
        }

        public ConnectionOptions Options { get; set; }
        public bool IsConnected { get; private set; }
        internal string Host { get; private set; }
        internal string Root { get { return "/" + Host; } }

        public void Connect()
        {
            if (Host.Length == 0 || !Directory.Exists(Root))
            {
                throw new COMException("The RPC server is unavailable. (Exception from HRESULT: 0x800706BA)", unchecked((int)0x800706BA));
            }
            // WMI refuses a user name on a connection to this computer.
            if (!string.IsNullOrEmpty(Options.Username) && (Host == "." || Host == "127.0.0.1" || Host.Equals("localhost", StringComparison.OrdinalIgnoreCase) || Host.Equals(Environment.MachineName, StringComparison.OrdinalIgnoreCase)))
            {
                throw new ManagementException("User credentials cannot be used for local connections");
            }
            // This stub checks neither the password nor the impersonation, authentication and
            // timeout options, so any password connects. Real WMI refuses wrong credentials with
            // an access denied error.
            IsConnected = true;
        }

        /// <summary>
        /// C:\dir\file (or C:/dir/file) on the target is /HOST/C$/dir/file here.
        /// </summary>
        internal string ToLocal(string windowsPath)
        {
            Match m = Regex.Match(windowsPath, @"^([A-Za-z]):[\\/]*(.*)$");
            if (!m.Success)
            {
                return null;
            }
            string rest = m.Groups[2].Value.Replace('\\', '/').TrimEnd('/');
            return Root + "/" + m.Groups[1].Value.ToUpperInvariant() + "$" + (rest.Length > 0 ? "/" + rest : "");
        }

        internal string ToWindows(string localPath)
        {
            string rest = localPath.Substring(Root.Length + 1);
            int slash = rest.IndexOf('/');
            string drive = rest.Substring(0, 1).ToLowerInvariant() + ":";
            return drive + "\\" + (slash < 0 ? "" : rest.Substring(slash + 1).Replace('/', '\\'));
        }

        /// <summary>
        /// The drive folders, C$ and the like. A lower-case c$ is the same share, linked to C$
        /// (see with-stubs), and is not listed again.
        /// </summary>
        internal IEnumerable<string> Drives()
        {
            return Directory.GetDirectories(Root).Where(d => Regex.IsMatch(Path.GetFileName(d), @"^[A-Z]\$$"));
        }
    }

    public class PropertyData
    {
        internal PropertyData(string name, object value) { Name = name; Value = value; }
        public string Name { get; private set; }
        /// <summary>
        /// Setting Value here changes only this PropertyData, because the collection builds a new
        /// one on each lookup. In System.Management, setting Value sets the property on the object
        /// itself.
        /// </summary>
        public object Value { get; set; }
    }

    public class PropertyDataCollection
    {
        private readonly Dictionary<string, object> values;
        internal PropertyDataCollection(Dictionary<string, object> values) { this.values = values; }

        public PropertyData this[string propertyName]
        {
            get
            {
                if (!values.ContainsKey(propertyName))
                {
                    throw new ManagementException("Not found");
                }
                return new PropertyData(propertyName, values[propertyName]);
            }
        }
    }

    public class ManagementException : SystemException
    {
        public ManagementException(string message) : base(message) { }
    }

    public class ManagementBaseObject
    {
        internal readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        internal ManagementBaseObject(params string[] propertyNames)
        {
            foreach (string name in propertyNames)
            {
                Values[name] = null;
            }
        }

        public object this[string propertyName]
        {
            get { return Properties[propertyName].Value; }
            // A name the object does not have is simply added here. In System.Management, setting
            // an unknown property throws a ManagementException (Not found).
            set { Values[propertyName] = value; }
        }

        public PropertyDataCollection Properties
        {
            get { return new PropertyDataCollection(Values); }
        }

        internal static ManagementBaseObject Result(uint returnValue)
        {
            ManagementBaseObject result = new ManagementBaseObject("ReturnValue");
            result["ReturnValue"] = returnValue;
            return result;
        }
    }

    /// <summary>
    /// An instance of a class on the target: a file, a folder, a process or the operating system.
    /// </summary>
    public class ManagementObject : ManagementBaseObject
    {
        internal ManagementScope Scope;
        internal string ClassName;
        internal string LocalPath;

        internal ManagementObject(ManagementScope scope, string className, string localPath)
        {
            Scope = scope;
            ClassName = className;
            LocalPath = localPath;
        }

        public virtual ManagementBaseObject InvokeMethod(string methodName, ManagementBaseObject inParameters, InvokeMethodOptions options)
        {
            switch (ClassName.ToLowerInvariant() + "." + methodName.ToLowerInvariant())
            {
                case "cim_datafile.delete":
                case "win32_directory.delete":
                    try
                    {
                        if (ClassName.Equals("CIM_DataFile", StringComparison.OrdinalIgnoreCase))
                        {
                            File.Delete(LocalPath);
                        }
                        else
                        {
                            Directory.Delete(LocalPath, true);
                        }
                        return Result(0);
                    }
                    catch (UnauthorizedAccessException)
                    {
                        return Result(2);
                    }
                    catch (IOException)
                    {
                        return Result(15);
                    }
                case "win32_process.terminate":
                    Process process;
                    if (Win32Process.Started.TryGetValue(Convert.ToInt32(this["ProcessId"]), out process) && !process.HasExited)
                    {
                        process.Kill();
                        return Result(0);
                    }
                    return Result(2);
                case "win32_operatingsystem.win32shutdown":
                    File.AppendAllText(Scope.Root + "/Win32Shutdown.log", "Flags=" + Convert.ToInt32(inParameters["Flags"]) + Environment.NewLine);
                    return Result(0);
            }
            throw new ManagementException("Invalid method " + methodName);
        }
    }

    public class MethodData
    {
        internal MethodData(ManagementBaseObject inParameters) { InParameters = inParameters; }
        public ManagementBaseObject InParameters { get; private set; }
    }

    public class MethodDataCollection
    {
        private readonly string className;
        internal MethodDataCollection(string className) { this.className = className; }

        public MethodData this[string methodName]
        {
            get
            {
                switch (className.ToLowerInvariant() + "." + methodName.ToLowerInvariant())
                {
                    case "win32_operatingsystem.win32shutdown":
                        return new MethodData(new ManagementBaseObject("Flags", "Reserved"));
                    case "win32_process.create":
                        return new MethodData(new ManagementBaseObject("CommandLine", "CurrentDirectory", "ProcessStartupInformation"));
                }
                throw new ManagementException("Method not found");
            }
        }
    }

    public class ManagementClass : ManagementObject
    {
        public ManagementClass(ManagementScope scope, ManagementPath path, ObjectGetOptions options)
            : base(scope, path.Path, null)
        {
        }

        public MethodDataCollection Methods
        {
            get { return new MethodDataCollection(ClassName); }
        }

        public ManagementObjectCollection GetInstances()
        {
            Scope.Connect();
            List<ManagementObject> instances = new List<ManagementObject>();
            // Only Win32_OperatingSystem gets an instance in this stub, and every other class
            // answers an empty collection. WMI lists every instance of the class.
            if (ClassName.Equals("Win32_OperatingSystem", StringComparison.OrdinalIgnoreCase))
            {
                instances.Add(new ManagementObject(Scope, ClassName, null));
            }
            return new ManagementObjectCollection(instances);
        }

        /// <summary>
        /// Win32_Process Create: starts the command line and answers its ProcessId.
        /// </summary>
        public override ManagementBaseObject InvokeMethod(string methodName, ManagementBaseObject inParameters, InvokeMethodOptions options)
        {
            if (!ClassName.Equals("Win32_Process", StringComparison.OrdinalIgnoreCase) || !methodName.Equals("Create", StringComparison.OrdinalIgnoreCase))
            {
                return base.InvokeMethod(methodName, inParameters, options);
            }
            Scope.Connect();
            return Win32Process.Create(Scope, (string)inParameters["CommandLine"], (string)inParameters["CurrentDirectory"]);
        }
    }

    internal static class Win32Process
    {
        internal static readonly Dictionary<int, Process> Started = new Dictionary<int, Process>();

        /// <summary>
        /// Every drive path of the command line (C:\dir\prog.exe) becomes the target's folder
        /// (/HOST/C$/dir/prog.exe). A program that is neither there nor on PATH answers 9, Path
        /// Not Found, as Win32_Process Create does; a script runs through /bin/sh.
        /// </summary>
        internal static ManagementBaseObject Create(ManagementScope scope, string commandLine, string currentDirectory)
        {
            string mapped = Regex.Replace(commandLine ?? "", @"(?<![\w$])[A-Za-z]:[\\/][^\s""]*", m => scope.ToLocal(m.Value));
            Match program = Regex.Match(mapped, @"^\s*(""[^""]*""|\S+)");
            string file = program.Value.Trim().Trim('"');
            bool found = file.Contains("/")
                ? File.Exists(file)
                : (Environment.GetEnvironmentVariable("PATH") ?? "").Split(':').Any(dir => File.Exists(Path.Combine(dir, file)));
            if (!found)
            {
                return ManagementBaseObject.Result(9);
            }
            // A script copied to the target has no execute bit here: the shell reads it.
            if (file.Contains("/") && IsScript(file))
            {
                mapped = "/bin/sh " + mapped;
            }
            ProcessStartInfo info = new ProcessStartInfo("/bin/sh", "-c \"exec " + mapped.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"");
            info.UseShellExecute = false;
            info.WorkingDirectory = currentDirectory != null ? scope.ToLocal(currentDirectory) : scope.ToLocal("C:\\");
            Process process = Process.Start(info);
            lock (Started)
            {
                Started[process.Id] = process;
            }
            ManagementBaseObject result = ManagementBaseObject.Result(0);
            result["ProcessId"] = (uint)process.Id;
            return result;
        }

        private static bool IsScript(string file)
        {
            byte[] start = new byte[2];
            using (FileStream stream = File.OpenRead(file))
            {
                return stream.Read(start, 0, 2) == 2 && start[0] == '#' && start[1] == '!';
            }
        }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> objects;
        internal ManagementObjectCollection(List<ManagementObject> objects) { this.objects = objects; }

        public int Count
        {
            get { return objects.Count; }
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }

    /// <summary>
    /// Answers the WQL that Core sends: SELECT * FROM class WHERE conditions joined by AND
    /// (= and LIKE with % and _), and ASSOCIATORS OF {Win32_Directory.Name='dir'} WHERE
    /// AssocClass = Win32_Subdirectory ResultRole = PartComponent.
    /// </summary>
    public class ManagementObjectSearcher
    {
        private readonly ManagementScope scope;
        private readonly ObjectQuery query;

        public ManagementObjectSearcher(ManagementScope scope, ObjectQuery query)
        {
            this.scope = scope;
            this.query = query;
        }

        public ManagementObjectCollection Get()
        {
            scope.Connect();
            string wql = query.QueryString.Trim();
            Match assoc = Regex.Match(wql, @"^associators\s+of\s+\{\s*Win32_Directory\.Name\s*=\s*'((?:[^'\\]|\\.)*)'\s*\}\s+where\s+(.*)$", RegexOptions.IgnoreCase);
            if (assoc.Success)
            {
                if (!Regex.IsMatch(assoc.Groups[2].Value, @"AssocClass\s*=\s*Win32_Subdirectory", RegexOptions.IgnoreCase)
                    || !Regex.IsMatch(assoc.Groups[2].Value, @"ResultRole\s*=\s*PartComponent", RegexOptions.IgnoreCase))
                {
                    throw new ManagementException("Invalid query");
                }
                string local = scope.ToLocal(Unescape(assoc.Groups[1].Value));
                List<ManagementObject> children = local != null && System.IO.Directory.Exists(local)
                    ? System.IO.Directory.GetDirectories(local).Select(d => DirectoryObject(d)).ToList()
                    : new List<ManagementObject>();
                return new ManagementObjectCollection(children);
            }

            Match select = Regex.Match(wql, @"^select\s+\*\s+from\s+(\w+)(?:\s+where\s+(.*))?$", RegexOptions.IgnoreCase);
            if (!select.Success)
            {
                // A query outside the two forms above throws here, for example one that names
                // properties instead of *. WMI answers such a query.
                throw new ManagementException("Invalid query");
            }
            string className = select.Groups[1].Value;
            List<Func<ManagementObject, bool>> conditions = new List<Func<ManagementObject, bool>>();
            foreach (Match c in Regex.Matches(select.Groups[2].Value, @"(\w+)\s*(=|like)\s*(?:'((?:[^'\\]|\\.)*)'|(\d+))(?:\s+and\s+|\s*$)", RegexOptions.IgnoreCase))
            {
                string property = c.Groups[1].Value;
                string value = c.Groups[4].Success ? c.Groups[4].Value : Unescape(c.Groups[3].Value);
                Regex match = new Regex("^" + (c.Groups[2].Value.Equals("like", StringComparison.OrdinalIgnoreCase)
                    ? string.Concat(Normalize(value).Select(ch => ch == '%' ? ".*" : ch == '_' ? "." : Regex.Escape(ch.ToString())))
                    : Regex.Escape(Normalize(value))) + "$", RegexOptions.IgnoreCase);
                conditions.Add(o => o.Values.ContainsKey(property) && match.IsMatch(Normalize(Convert.ToString(o.Values[property]))));
            }

            List<ManagementObject> found = Candidates(className).Where(o => conditions.All(condition => condition(o))).ToList();
            return new ManagementObjectCollection(found);
        }

        /// <summary>
        /// Every file or folder on the target's drives, or the processes this stand-in started.
        /// </summary>
        private IEnumerable<ManagementObject> Candidates(string className)
        {
            switch (className.ToLowerInvariant())
            {
                case "cim_datafile":
                    return scope.Drives().SelectMany(d => System.IO.Directory.GetFiles(d, "*", SearchOption.AllDirectories)).Select(f => FileObject(f));
                case "win32_directory":
                    return scope.Drives().SelectMany(d => new[] { d }.Concat(System.IO.Directory.GetDirectories(d, "*", SearchOption.AllDirectories))).Select(d => DirectoryObject(d));
                case "win32_process":
                    // Only processes started through Create that are still running are listed
                    // here. WMI lists every process on the computer.
                    lock (Win32Process.Started)
                    {
                        return Win32Process.Started.Values.Where(p => !p.HasExited).Select(p =>
                        {
                            ManagementObject o = new ManagementObject(scope, "Win32_Process", null);
                            o["ProcessId"] = (uint)p.Id;
                            return o;
                        }).ToList();
                    }
            }
            throw new ManagementException("Invalid class " + className);
        }

        private ManagementObject FileObject(string localPath)
        {
            ManagementObject o = new ManagementObject(scope, "CIM_DataFile", localPath);
            string name = scope.ToWindows(localPath);
            o["Name"] = name;
            o["Drive"] = name.Substring(0, 2);
            o["Path"] = name.Substring(2, name.LastIndexOf('\\') - 1);
            o["FileName"] = Path.GetFileNameWithoutExtension(localPath);
            o["Extension"] = Path.GetExtension(localPath).TrimStart('.');
            return o;
        }

        private ManagementObject DirectoryObject(string localPath)
        {
            ManagementObject o = new ManagementObject(scope, "Win32_Directory", localPath);
            o["Name"] = scope.ToWindows(localPath).TrimEnd('\\');
            return o;
        }

        /// <summary>
        /// A WQL string literal: \\ is \ and \' is '.
        /// </summary>
        private static string Unescape(string literal)
        {
            return Regex.Replace(literal, @"\\(.)", "$1");
        }

        /// <summary>
        /// Windows compares paths without case and takes / for \; C: and C:\ name the same folder.
        /// </summary>
        private static string Normalize(string path)
        {
            string normalized = Regex.Replace(path.Replace('/', '\\'), @"\\+", "\\");
            return Regex.IsMatch(normalized, @"^[A-Za-z]:\\?$") ? normalized.Substring(0, 2) : normalized;
        }
    }
}
