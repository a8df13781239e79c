// Stands in for NDde (a DDE client library that no registry serves): there is no DDE under Mono, so no browser
// answers: Connect fails as it does when the DDE server (the browser) is not running.
using System;

namespace NDde.Client
{
    public class DdeClient
    {
        readonly string _service, _topic;

        public DdeClient(string service, string topic)
        {
            _service = service;
            _topic = topic;
        }

        public void Connect() => throw new InvalidOperationException("The client failed to connect to \"" + _service + "|" + _topic + "\": no DDE server is running.");

        public string Request(string item, int timeout) => throw new InvalidOperationException("The client is not connected.");

        public void Disconnect() => throw new InvalidOperationException("The client is not connected.");
    }
}
