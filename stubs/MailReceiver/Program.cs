// Stand-in for the feedback program's mail host: a receiver on this machine, built on netDumbster.
// It listens on 127.0.0.1 (port: first argument, 2525 by default) and prints each mail that arrives.
using System;
using System.Net;
using System.Threading;
using netDumbster.smtp;

namespace MailReceiver
{
    static class Program
    {
        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 2525;
            using (SimpleSmtpServer server = Configuration.Configure().WithAddress(IPAddress.Loopback).WithPort(port).Build())
            {
                server.MessageReceived += (sender, e) =>
                {
                    SmtpMessage mail = e.Message;
                    Console.WriteLine("From: " + mail.FromAddress);
                    Console.WriteLine("To: " + string.Join(", ", Array.ConvertAll(mail.ToAddresses, a => a.ToString())));
                    Console.WriteLine("Subject: " + mail.Subject);
                    foreach (SmtpMessagePart part in mail.MessageParts)
                    {
                        Console.WriteLine("Part: " + part.HeaderData.Replace("\r", "").Replace("\n", "; ").Trim() + " (" + part.BodyData.Length + " characters)");
                    }
                    Console.WriteLine();
                };
                Console.WriteLine("Receiving mail on 127.0.0.1:" + port + "; Ctrl+C stops.");
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
