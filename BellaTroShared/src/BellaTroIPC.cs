namespace BellaTroIPC
{
    using System;
    using System.IO;
    using System.Reflection;

    public interface ISharedAssemblyInterface
    {
        object getAssemblyobject(string AssemblyPath, string TypeName);
    }

    /// <summary>Served over IPC: creates an object of an assembly inside the process that hosts it.</summary>
    public class clsIPCmessage : MarshalByRefObject, ISharedAssemblyInterface
    {
        public object getAssemblyobject(string AssemblyPath, string TypeName)
        {
            return Assembly.LoadFrom(AssemblyPath.Replace('\\', Path.DirectorySeparatorChar)).CreateInstance(TypeName);
        }
    }
}
