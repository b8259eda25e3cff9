// Stand-in for the registries' whois servers that 006_whois asks (whois.internic.net,
// whois.publicinterestregistry.net, whois.neulevel.biz, whois.afilias.info, whois.nic.ir), which
// are out of reach here. It listens on 127.0.0.1:43, reads one query line, looks the name up (case
// aside) in the data file of registered domains named by its argument, answers, and closes.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;

class WhoisServer
{
    static void Main(string[] args)
    {
        HashSet<string> registered = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        foreach (string line in File.ReadAllLines(args[0]))
            if (line.Trim().Length > 0 && !line.StartsWith("#"))
                registered.Add(line.Trim());

        TcpListener listener = new TcpListener(IPAddress.Loopback, 43);
        listener.Start();
        while (true)
        {
            using (TcpClient client = listener.AcceptTcpClient())
            {
                NetworkStream stream = client.GetStream();
                string name = new StreamReader(stream, Encoding.ASCII).ReadLine();
                name = (name ?? "").Trim();
                Console.WriteLine("query: " + name);
                string answer = registered.Contains(name)
                    ? "Domain Name: " + name.ToUpperInvariant() + "\r\nStatus: registered\r\n"
                    : "No match for \"" + name.ToUpperInvariant() + "\".\r\n";
                byte[] bytes = Encoding.ASCII.GetBytes(answer);
                stream.Write(bytes, 0, bytes.Length);
            }
        }
    }
}
