[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("MyProject")]

namespace AgentInfo
{
    /// <summary>
    /// The product as its seller presents it: brand shown in the title, author line shown in the
    /// status bar, and the store address the trial prompt opens. Each program's start fills
    /// PublicRegVar.proinfo with one.
    /// </summary>
    public class product
    {
        public string brand;
        public string worker;
        public string url_taobao;
    }
}
