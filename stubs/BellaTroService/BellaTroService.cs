// Stand-in for the program's Windows service (another program of the product, not in these files): it hosts
// BellaTroIPC.clsIPCmessage on the IPC port BELLATRO_SERVER, so that the program can have LorveVex's
// ClsActionExecutor created and run inside this process. It runs until it is stopped.
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Serialization.Formatters;
using System.Threading;

static class BellaTroService
{
    static void Main()
    {
        Hashtable properties = new Hashtable { { "portName", "BELLATRO_SERVER" } };
        // Full: the program hands the executor its actions and gets back objects by reference.
        BinaryServerFormatterSinkProvider server = new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full };
        ChannelServices.RegisterChannel(new IpcChannel(properties, new BinaryClientFormatterSinkProvider(), server), false);
        RemotingConfiguration.RegisterWellKnownServiceType(typeof(BellaTroIPC.clsIPCmessage), "clsIPCmessage", WellKnownObjectMode.Singleton);
        Thread.Sleep(Timeout.Infinite);
    }
}
