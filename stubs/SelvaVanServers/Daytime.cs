// Stand-in for time.nist.gov's daytime service (RFC 867, port 13; My.Settings.TimeServer): each connection gets
// the current UTC time in NIST's format "\nJJJJJ YY-MM-DD HH:MM:SS TT L H msADV UTC(NIST) OTM\n" and is closed.
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace SelvaVanServers
{
    public static class Daytime
    {
        public static void Start(int port)
        {
            TcpListener listener;
            try
            {
                listener = new TcpListener(IPAddress.Loopback, port);
                listener.Start();
            }
            catch (SocketException e)
            {
                Console.Error.WriteLine($"daytime stand-in: cannot listen on 127.0.0.1:{port} ({e.Message}); port 13 needs root");
                return;
            }
            Console.WriteLine($"daytime stand-in listening on 127.0.0.1:{port}");
            new Thread(() =>
            {
                while (true)
                {
                    try
                    {
                        using var client = listener.AcceptTcpClient();
                        var bytes = Encoding.ASCII.GetBytes(Line(DateTime.UtcNow));
                        client.GetStream().Write(bytes, 0, bytes.Length);
                    }
                    catch (Exception e) { Console.Error.WriteLine("daytime stand-in: " + e.Message); }
                }
            }) { IsBackground = true, Name = "daytime" }.Start();
        }

        public static string Line(DateTime utc)
        {
            int mjd = (int)(utc.Date - new DateTime(1858, 11, 17)).TotalDays;
            return $"\n{mjd:00000} {utc:yy-MM-dd HH:mm:ss} 00 0 0   0.0 UTC(NIST) * \n";
        }
    }
}
