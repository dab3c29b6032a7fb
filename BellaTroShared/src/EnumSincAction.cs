namespace BellaTroShared
{
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="Profram-Default")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="Profram-Default", IsNullable=false, ElementName="Sinc")]
    public enum EnumSincAction
    {

        CopyAndUnzip = 1,

        Copy,

        Execute,

        UpdateSinc,

        DeleteFile,

        StartService,

        StopService,

        ExecuteRegistry,

        RenameFile,

        KillProcess
    }
}
