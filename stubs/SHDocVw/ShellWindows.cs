// Stands in for SHDocVw (the COM interop of Windows' shell and Internet Explorer windows): there is no shell nor
// Internet Explorer under Mono, so ShellWindows lists no open browser window.
using System.Collections;

namespace SHDocVw
{
    public class ShellWindows : IEnumerable
    {
        public IEnumerator GetEnumerator() { yield break; }
    }

    public class InternetExplorer
    {
        public string Name { get; }

        public string LocationName { get; }

        public string LocationURL { get; }
    }
}
