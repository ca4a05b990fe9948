/*
 * Checks whether a TCP connection to a host and port succeeds within a time limit. IsChannelOpen
 * starts an asynchronous connect and waits on a ManualResetEvent that the nested handler's
 * callback sets when the attempt finishes. Both threads share one SocketTestData and lock on it.
 * Clearing its Socket under that lock keeps a late callback away from the disposed socket.
 * Failures are logged and give false.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using DataLibrary.Utility;

namespace DataLibrary.UtilityLibrary
{
    public class RemotingTester
    {
        private readonly ILogger _logger = LoggerFactory.Instance.GetLogger();

        public bool IsChannelOpen(string ipAddress, int port, int timeout)
        {
            RemotingTesterHandler handler = null;
            try
            {
                IPAddress remoteMachine = null;
                // A literal address is used directly. Otherwise the name is resolved and the first
                // address whose text lacks ':' is taken, which skips IPv6 results.
                if (!IPAddress.TryParse(ipAddress, out remoteMachine))
                {
                    var addresses = Dns.GetHostAddresses(ipAddress);
                    var index = -1;

                    for (var i = 0; i < addresses.Length; i++)
                    {
                        if (addresses[i].ToString().Contains(":"))
                            continue;
                        index = i;
                        break;
                    }

                    if (index >= 0)
                    {
                        remoteMachine = addresses[index];
                    }
                }

                // With no such address, remoteMachine is null and this constructor throws; the
                // general catch logs it and false is returned.
                var remoteEP = new IPEndPoint(remoteMachine, port);

                using (var socket = new Socket(remoteEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)) 
                {
                    var data = new SocketTestData { Socket = socket, ConnectDone = new ManualResetEvent(false) };
                    handler = new RemotingTesterHandler(data);
                    socket.BeginConnect(remoteEP, handler.TestConnectionCallback, data);
                    // The wait result is ignored, so after a timeout Connected is still false.
                    data.ConnectDone.WaitOne(timeout);
                    // This must come before the socket is disposed at the end of the using block,
                    // so that the callback's null check sees it.
                    lock (data) //To synchronize with TestConnectionCallback
                    {
                        data.Socket = null;
                    }
                }

            }
            catch (SocketException ex)
            {
                LoggerFactory.Instance.GetLogger().Error($"{ExceptionLogger.GetExceptionMessage(MethodBase.GetCurrentMethod())} - {ex}");
            }
            catch (Exception ex)
            {
                LoggerFactory.Instance.GetLogger().Error($"{ExceptionLogger.GetExceptionMessage(MethodBase.GetCurrentMethod())} - {ex}");
            }

            // handler is null only if an exception came before it was built.
            if (handler?.Data == null)
                return false;

            handler.Data.Socket = null;
            return handler.Data.Connected;
        }

        private class RemotingTesterHandler
        {
            public SocketTestData Data { get; }

            private readonly ILogger _logger = LoggerFactory.Instance.GetLogger();

            public RemotingTesterHandler(SocketTestData data)
            {
                Data = data;
            }

            public void TestConnectionCallback(IAsyncResult ar)
            {
                lock (Data)
                {
                    // A null Socket means the caller stopped waiting; the event is then not set
                    // and Connected stays false.
                    if (Data.Socket == null)
                        return;

                    Data.Connected = Data.Socket.Connected;

                    try
                    {
                        Data.Socket.EndConnect(ar);
                    }
                    catch (Exception ex)
                    {
                        _logger.Error(
                            $"{ExceptionLogger.GetExceptionMessage(MethodBase.GetCurrentMethod())} - {ex}");
                    }

                    Data.ConnectDone?.Set();
                }
            }
        }

        private class SocketTestData
        {
            public Socket Socket { get; set; }
            public ManualResetEvent ConnectDone { get; set; }
            public bool Connected { get; set; }
        }
    }
}
