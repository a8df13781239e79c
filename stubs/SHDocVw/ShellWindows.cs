// Stands in for SHDocVw (the COM interop of Windows' shell and Internet Explorer windows): there is no shell nor
// Internet Explorer under Mono. ShellWindows lists the pages that the environment variable VELRITO_BROWSER_PAGES names
// (one a line: the address, a space, the title) as Internet Explorer windows; without it no browser runs and the list
// is empty.
using System;
using System.Collections;

namespace SHDocVw
{
    public class ShellWindows : IEnumerable
    {
        public IEnumerator GetEnumerator()
        {
            foreach (string line in (Environment.GetEnvironmentVariable("VELRITO_BROWSER_PAGES") ?? "").Split('\n'))
            {
                string[] page = line.Trim().Split(new[] { ' ', '\t' }, 2);
                if (page[0] != "")
                    yield return new InternetExplorer { LocationURL = page[0], LocationName = page.Length > 1 ? page[1].Trim() : "" };
            }
        }
    }

    public class InternetExplorer
    {
        public string Name { get; } = "Windows Internet Explorer";

        public string LocationName { get; internal set; }

        public string LocationURL { get; internal set; }
    }
}
