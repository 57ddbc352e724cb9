// Stand-in for System.Management (WMI), whose Mono version throws NotImplementedException: only the
// members System_Info calls (SelectQuery, ManagementObjectSearcher.Get, ManagementObject(path).Get,
// ManagementClass.GetInstances, the collection's enumerator, the property indexer, Dispose), with
// the WMI classes it asks for answered from this machine's own ids.
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace System.Management
{
    public class ObjectQuery
    {
        internal string ClassName;
    }

    public class SelectQuery : ObjectQuery
    {
        /// <summary>System_Info gives a class name, e.g. "Win32_processor".</summary>
        public SelectQuery(string className)
        {
            ClassName = className;
        }
    }

    public class ManagementBaseObject : IDisposable
    {
        internal Dictionary<string, object> Properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public object this[string propertyName]
        {
            get
            {
                // A missing property throws ArgumentException in this stub, where
                // System.Management throws ManagementException.
                if (!Properties.TryGetValue(propertyName, out object value))
                    throw new ArgumentException("Not found", propertyName);
                return value;
            }
        }

        /// <summary>
        /// An empty body in this stub; the System.Management class releases its unmanaged WMI
        /// resources here.
        /// </summary>
        public void Dispose()
        {
        }
    }

    public class ManagementObject : ManagementBaseObject
    {
        private readonly string path;

        internal ManagementObject()
        {
        }

        /// <summary>A path such as win32_logicaldisk.deviceid="C:".</summary>
        public ManagementObject(string path)
        {
            this.path = path;
        }

        /// <summary>Fills the properties of the instance the path names.</summary>
        public void Get()
        {
            string[] parts = path.Split(new[] { '.', '=' }, 3);
            if (parts.Length < 3)
                throw new ArgumentException("Invalid object path", path);
            string key = parts[1].Trim(), value = parts[2].Trim().Trim('"', '\'');
            ManagementObject found = Machine.Instances(parts[0].Trim())
                .FirstOrDefault(o => string.Equals(o[key] as string, value, StringComparison.OrdinalIgnoreCase));
            if (found == null)
                throw new ArgumentException("Not found", path);
            Properties = found.Properties;
        }

        public new void Dispose()
        {
        }
    }

    public class ManagementClass : ManagementObject
    {
        private readonly string className;

        public ManagementClass(string path)
        {
            className = path.Substring(path.LastIndexOf(':') + 1);
        }

        public ManagementObjectCollection GetInstances()
        {
            return new ManagementObjectCollection(Machine.Instances(className));
        }
    }

    public class ManagementObjectSearcher
    {
        private readonly ObjectQuery query;

        public ManagementObjectSearcher(ObjectQuery query)
        {
            this.query = query;
        }

        public ManagementObjectCollection Get()
        {
            // An unknown class name makes Machine.Instances throw ArgumentException in this stub,
            // unlike System.Management, which throws ManagementException.
            return new ManagementObjectCollection(Machine.Instances(query.ClassName));
        }
    }

    public class ManagementObjectCollection : IEnumerable
    {
        private readonly List<ManagementObject> items;

        internal ManagementObjectCollection(List<ManagementObject> items)
        {
            this.items = items;
        }

        public ManagementObjectEnumerator GetEnumerator()
        {
            return new ManagementObjectEnumerator(items);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public class ManagementObjectEnumerator : IEnumerator, IDisposable
        {
            private readonly List<ManagementObject> items;
            private int index = -1;

            internal ManagementObjectEnumerator(List<ManagementObject> items)
            {
                this.items = items;
            }

            public ManagementBaseObject Current => items[index];

            object IEnumerator.Current => Current;

            public bool MoveNext()
            {
                return ++index < items.Count;
            }

            public void Reset()
            {
                index = -1;
            }

            public void Dispose()
            {
            }
        }
    }
}
