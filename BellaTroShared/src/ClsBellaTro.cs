namespace BellaTroShared
{
    using System;
    using System.Collections.Generic;

    /// <summary>The update site's descriptor (BELLATRO.XML): the software and their versions.</summary>
    [Serializable]
    public class ClsBellaTro
    {
        public const string ConfigurationFile = "BELLATRO.XML";

        public DateTime LastUpdate { get; set; }
        public List<clsSoftware> SoftwareList { get; set; } = new List<clsSoftware>();
    }

    [Serializable]
    public class clsSoftware
    {
        public string RegistryName { get; set; }
        public string UrlAnalytics { get; set; }
        public int Order { get; set; }
        public List<clsVersion> VersionList { get; set; } = new List<clsVersion>();
        public List<clsText> TextList { get; set; } = new List<clsText>();
        public List<clsImage> ImageList { get; set; } = new List<clsImage>();
        public List<clsColor> ColorList { get; set; } = new List<clsColor>();
    }

    /// <summary>A version package of a software; also the XML file inside the package and PendingUpdate.xml.</summary>
    [Serializable]
    public class clsVersion
    {
        public string Version { get; set; }
        public bool Full { get; set; }
        public string Language { get; set; } = "";
        public string RegistryName { get; set; }
        public string Crc { get; set; }
        public long Size { get; set; }
        public DateTime Data { get; set; }
        public List<clsAction> ActionList { get; set; } = new List<clsAction>();

        /// <summary>Orders as the version does, so a sorted dictionary keyed by it applies the versions in order.</summary>
        public string Key
        {
            get { return clsSharedUtilities.VersionToString(Version); }
        }

        public string GetZipFIleName()
        {
            return RegistryName + "_" + Version + ".zip";
        }

        public string GetXmlFIleName()
        {
            return RegistryName + "_" + Version + ".xml";
        }
    }

    [Serializable]
    public class clsAction
    {
        public int IdAction { get; set; }
        public int Order { get; set; }
        public string FileName { get; set; }
        public string Parameter1 { get; set; }
        public string Parameter2 { get; set; }
        public bool LocalExecution { get; set; }
        public bool NonFatalError { get; set; }
    }

    public class ClsActionComparer : IComparer<clsAction>
    {
        public int Compare(clsAction x, clsAction y)
        {
            return x.Order.CompareTo(y.Order);
        }
    }

    [Serializable]
    public class clsErrorMessage
    {
        public clsErrorMessage(int MessageCode, Exception Ex, string Parameter)
        {
            this.MessageCode = MessageCode;
            this.Ex = Ex;
            this.Parameter = Parameter;
        }

        public int MessageCode { get; set; }
        public Exception Ex { get; set; }
        public string Parameter { get; set; }
    }

    [Serializable]
    public class clsEnumComboItem
    {
        public clsEnumComboItem(string Text, string Value)
        {
            this.Text = Text;
            this.Value = Value;
        }

        public string Text { get; set; }
        public string Value { get; set; }
    }
}
