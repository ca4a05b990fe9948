/*
 * Resolves this machine's own host name and returns the first IPv4 address in the order DNS lists
 * them; if there is none, it throws a DataLibraryException.
 */
using System.Net;
using System.Net.Sockets;
using DataLibrary.Exceptions;

namespace DataLibrary.Utility
{
	public static class IpAddressUtility
	{
		public static string GetLocalIpAddress()
		{
			var host = Dns.GetHostEntry(Dns.GetHostName());
			foreach (var ip in host.AddressList)
			{
				if (ip.AddressFamily == AddressFamily.InterNetwork)
				{
					return ip.ToString();
				}
			}
			throw new DataLibraryException("Local IP Address Not Found!");
		}
	}
}
