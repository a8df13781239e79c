// Stands in for NDde (a DDE client library that no registry serves): there is no DDE under Mono. The browser's DDE
// service ("Firefox", topic WWW_GetWindowInfo) answers for the first page that the environment variable
// VELRITO_BROWSER_PAGES names (one a line: the address, a space, the title) as Firefox does: "address","title","".
// Without it no browser runs: Connect fails as it does when the DDE server (the browser) is not running.
using System;
using System.Linq;

namespace NDde.Client
{
    public class DdeClient : IDisposable
    {
        readonly string _service, _topic;
        string _page;

        public DdeClient(string service, string topic)
        {
            _service = service;
            _topic = topic;
        }

        public void Connect()
        {
            string first = (Environment.GetEnvironmentVariable("VELRITO_BROWSER_PAGES") ?? "").Split('\n').Select(l => l.Trim()).FirstOrDefault(l => l != "");
            if (first == null || !_service.Equals("Firefox", StringComparison.OrdinalIgnoreCase) || !_topic.Equals("WWW_GetWindowInfo", StringComparison.OrdinalIgnoreCase))
                throw new InvalidOperationException("The client failed to connect to \"" + _service + "|" + _topic + "\": no DDE server is running.");
            string[] page = first.Split(new[] { ' ', '\t' }, 2);
            _page = "\"" + page[0] + "\",\"" + (page.Length > 1 ? page[1].Trim().Replace("\"", "\\\"") : "") + "\",\"\"";
        }

        public string Request(string item, int timeout) => _page ?? throw new InvalidOperationException("The client is not connected.");

        public void Disconnect()
        {
            if (_page == null) throw new InvalidOperationException("The client is not connected.");
            _page = null;
        }

        public void Dispose() { _page = null; }
    }
}
