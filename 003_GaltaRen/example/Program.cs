using System;
using System.ComponentModel;
using System.Windows.Forms;

/// <summary>
/// Example host for GaltaRen: creates it with a Container as a form's designer does, writes every
/// event and SearchModem's answer to the console, sends the commands given on the command line
/// (dial NUMBER, select VOICE CHANNEL, play VOICE CHANNEL, stop VOICE CHANNEL, driver on|off) and
/// keeps the message loop running, which the component's polling needs, until it is stopped.
/// </summary>
static class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        var modem = new GaltaRen.GaltaRen(new Container());
        modem.Number += e => Console.WriteLine("Number: phoneNumber={0} channelNumber={1}", e.phoneNumber, e.channelNumber);
        modem.DateTime += e => Console.WriteLine("DateTime: Month={0} Date={1} Hour={2} Minute={3}", e.Month, e.Date, e.Hour, e.Minute);
        modem.Hook_On += e => Console.WriteLine("Hook_On: Channel={0}", e.Channel);
        modem.Hook_Off += e => Console.WriteLine("Hook_Off: Channel={0}", e.Channel);
        modem.Ring += e => Console.WriteLine("Ring: Channel={0}", e.Channel);
        modem.Tone += e => Console.WriteLine("Tone: VoiceNumber={0} Value={1}", e.VoiceNumber, e.Value);
        modem.DriverGetIn += e => Console.WriteLine("DriverGetIn: Password={0}", e.Password);
        modem.DriverGetOut += e => Console.WriteLine("DriverGetOut: Password={0}", e.Password);
        modem.DriverPrice += e => Console.WriteLine("DriverPrice: Password={0} Price={1}", e.Password, e.Price);

        Console.WriteLine("SearchModem: " + modem.SearchModem());

        for (int i = 0; i < args.Length; i++)
        {
            switch (args[i])
            {
                case "dial": modem.Dialer(args[++i]); break;
                case "select": modem.SelectLine(args[++i], args[++i]); break;
                case "play": modem.PlaySound(args[++i], args[++i]); break;
                case "stop": modem.StopSound(args[++i], args[++i]); break;
                case "driver": modem.DriverStatus(args[++i] == "on"); break;
                default: Console.WriteLine("Unknown command: " + args[i]); break;
            }
        }
        Application.Run();
    }
}
