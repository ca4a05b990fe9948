/*
 * Builds one MX query packet, sends it from a UdpClient and parses the single reply datagram.
 * ParseAnswer matches the reply to the query by the random id in the first two bytes, then walks
 * the reply with ReadName using a shared position. Any failure, including a timeout, is rethrown
 * through ExceptionThrower.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text;
using DataLibrary.HelperClasses;

namespace DataLibrary.DNS
{
    /// <summary>
    /// Asks a DNS server (appSettings "DnsServer", else the machine's first IPv4 DNS server) for
    /// the MX records of a domain over UDP port 53, and returns the mail hosts by preference.
    /// </summary>
    internal class DnsUtilInternal
    {
        private const ushort MxType = 15;

        internal static string[] GetMXRecordsInternal(ref string domain)
        {
            try
            {
                byte[] query = BuildQuery(domain);
                using (UdpClient client = new UdpClient())
                {
                    // Receive waits at most 5000 ms and throws a SocketException on timeout, which
                    // the catch below rethrows.
                    client.Client.ReceiveTimeout = 5000;
                    client.Connect(GetDnsServer(), 53);
                    client.Send(query, query.Length);
                    IPEndPoint remote = null;
                    return ParseAnswer(client.Receive(ref remote), query);
                }
            }
            catch (Exception ex)
            {
                throw ExceptionThrower.CreateException("Error in GetMXRecords", ex);
            }
        }

        private static IPAddress GetDnsServer()
        {
            string setting = ConfigurationManager.AppSettings["DnsServer"];
            // IPAddress.Parse throws on a malformed setting; an empty or missing setting falls
            // back to the network interfaces.
            if (!string.IsNullOrEmpty(setting))
            {
                return IPAddress.Parse(setting);
            }
            return NetworkInterface.GetAllNetworkInterfaces()
                .SelectMany(n => n.GetIPProperties().DnsAddresses)
                .First(a => a.AddressFamily == AddressFamily.InterNetwork);
        }

        private static byte[] BuildQuery(string domain)
        {
            List<byte> query = new List<byte>();
            ushort id = (ushort)new Random().Next(ushort.MaxValue);
            // A 12-byte header whose first two bytes hold the id that ParseAnswer compares with
            // the reply.
            query.AddRange(new[] { (byte)(id >> 8), (byte)id, (byte)0x01, (byte)0x00, (byte)0, (byte)1, (byte)0, (byte)0, (byte)0, (byte)0, (byte)0, (byte)0 });
            // Each label is written as a length byte followed by its ASCII bytes, so "ab.cde."
            // becomes 2 ab 3 cde once the trailing dot is cut.
            foreach (string label in domain.TrimEnd('.').Split('.'))
            {
                byte[] bytes = Encoding.ASCII.GetBytes(label);
                query.Add((byte)bytes.Length);
                query.AddRange(bytes);
            }
            // The zero ends the name, followed by the type as two bytes (0, MxType) and two class
            // bytes.
            query.AddRange(new byte[] { 0, 0, (byte)MxType, 0, 1 });
            return query.ToArray();
        }

        private static string[] ParseAnswer(byte[] answer, byte[] query)
        {
            if (answer[0] != query[0] || answer[1] != query[1])
            {
                throw ExceptionThrower.CreateException("DNS answer does not match the query");
            }
            int questions = (answer[4] << 8) | answer[5];
            int answers = (answer[6] << 8) | answer[7];
            int position = 12;
            for (int i = 0; i < questions; i++)
            {
                ReadName(answer, ref position);
                // Each question is skipped: its name, then 4 bytes of type and class.
                position += 4;
            }
            List<KeyValuePair<int, string>> records = new List<KeyValuePair<int, string>>();
            for (int i = 0; i < answers; i++)
            {
                ReadName(answer, ref position);
                int type = (answer[position] << 8) | answer[position + 1];
                int length = (answer[position + 8] << 8) | answer[position + 9];
                // After each answer name come 10 fixed bytes, with the type at bytes 0-1 and the
                // data length at bytes 8-9; position then points to the data.
                position += 10;
                if (type == MxType)
                {
                    int preference = (answer[position] << 8) | answer[position + 1];
                    // A copy of the position lets ReadName parse the host without moving position,
                    // which advances by length for every record type.
                    int namePosition = position + 2;
                    records.Add(new KeyValuePair<int, string>(preference, ReadName(answer, ref namePosition)));
                }
                position += length;
            }
            // Lower preference comes first, and OrderBy is stable, so equal preferences keep reply
            // order: (20, b) and (10, a) give a, b.
            return records.OrderBy(r => r.Key).Select(r => r.Value).ToArray();
        }

        private static string ReadName(byte[] message, ref int position)
        {
            List<string> labels = new List<string>();
            int current = position;
            bool jumped = false;
            while (message[current] != 0)
            {
                // When the top two bits are set, a two-byte pointer to an earlier name follows.
                // The caller's position stops after the first pointer: a pointer at offset 40
                // leaves position at 42 while reading continues at the target.
                if ((message[current] & 0xC0) == 0xC0)
                {
                    int pointer = ((message[current] & 0x3F) << 8) | message[current + 1];
                    if (!jumped)
                    {
                        position = current + 2;
                    }
                    jumped = true;
                    current = pointer;
                    continue;
                }
                labels.Add(Encoding.ASCII.GetString(message, current + 1, message[current]));
                current += message[current] + 1;
            }
            // Without a pointer, position lands just past the zero byte: "mail" at offset 12 spans
            // 12-17, so position becomes 18.
            if (!jumped)
            {
                position = current + 1;
            }
            return string.Join(".", labels);
        }
    }
}
