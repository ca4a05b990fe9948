/*
 * Adds a fixed set of HTTP headers to each reply a WCF service dispatches: the map is taken at
 * construction, requests pass through unchanged, and before a reply is sent each pair is copied
 * onto its HTTP response property.
 */
using System.Collections.Generic;
using System.ServiceModel.Channels;
using System.ServiceModel.Dispatcher;
using CoreLibrary.Interfaces;

namespace DataLibrary.Wcf
{
    public class CustomHeaderMessageInspector : IDispatchMessageInspector
    {
        readonly Dictionary<string, string> _requiredHeaders;
        public CustomHeaderMessageInspector(Dictionary<string, string> headers)
        {
            // A null map becomes an empty one, so replies then get no extra headers.
            this._requiredHeaders = headers ?? new Dictionary<string, string>();
        }

        public object AfterReceiveRequest(ref Message request, System.ServiceModel.IClientChannel channel, System.ServiceModel.InstanceContext instanceContext)
        {
            return null;
        }

        public void BeforeSendReply(ref Message reply, object correlationState)
        {
            HttpResponseMessageProperty httpResponse = reply.Properties["httpResponse"] as HttpResponseMessageProperty;
            foreach (KeyValuePair<string, string> cValue in _requiredHeaders)
            {
                    httpResponse?.Headers.Add(cValue.Key, cValue.Value);
            }
        }
    }
}
