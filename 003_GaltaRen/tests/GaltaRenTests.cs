/*
 * Drives GaltaRen against a separate modem process that links a pseudo-terminal as com1 in each
 * test's own temporary folder. Tests feed that process decimal bytes through standard input and
 * read back, one line each, the bytes GaltaRen wrote. Handlers record events as strings in arrival
 * order, and Send pumps the message loop until enough have come. Tests run one at a time because
 * each sets the process-wide current directory.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// GaltaRen against the modem stand-in (stubs/modem, built by the README's commands), run with
/// stubs/libptyioctl.so preloaded so that Mono's SerialPort can open the stand-in's pseudo-terminal.
/// Each test has a folder of its own, where the stand-in links its port as com1.
/// </summary>
public class GaltaRenTests : IDisposable
{
    /// <summary>
    /// Four levels up from the test build output lies the stubs folder holding the modem program.
    /// </summary>
    static readonly string ModemPath = Path.GetFullPath(Path.Combine(
        AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "modem"));

    /// <summary>
    /// xUnit builds one instance per test, so each test gets a fresh random folder and its own
    /// GaltaRen.
    /// </summary>
    readonly string folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly string previousFolder = Environment.CurrentDirectory;
    readonly GaltaRen.GaltaRen modem = new GaltaRen.GaltaRen(new Container());
    readonly List<string> events = new List<string>();
    readonly BlockingCollection<string> received = new BlockingCollection<string>();
    Process standIn;

    public GaltaRenTests()
    {
        Directory.CreateDirectory(folder);
        // With the folder current, the relative name com1 that StartStandIn waits for and Dispose
        // deletes refers to the process's link there.
        Environment.CurrentDirectory = folder;
        modem.Number += e => events.Add("Number " + e.phoneNumber + " " + e.channelNumber);
        modem.DateTime += e => events.Add("DateTime " + e.Month + " " + e.Date + " " + e.Hour + " " + e.Minute);
        modem.Hook_Off += e => events.Add("Hook_Off " + e.Channel);
        modem.Hook_On += e => events.Add("Hook_On " + e.Channel);
        modem.Ring += e => events.Add("Ring " + e.Channel);
        modem.DriverPrice += e => events.Add("DriverPrice " + e.Password + " " + e.Price);
        modem.DriverGetIn += e => events.Add("DriverGetIn " + e.Password);
        modem.DriverGetOut += e => events.Add("DriverGetOut " + e.Password);
    }

    void StartStandIn(int lines)
    {
        var start = new ProcessStartInfo(ModemPath, "com1 " + lines)
        {
            UseShellExecute = false,
            RedirectStandardInput = true,
            RedirectStandardOutput = true,
            WorkingDirectory = folder
        };
        standIn = Process.Start(start);
        // Null Data marks the end of the output stream and is not queued.
        standIn.OutputDataReceived += (s, e) => { if (e.Data != null) received.Add(e.Data); };
        standIn.BeginOutputReadLine();
        // Polls every 10 ms until the link exists, so SearchModem does not run before the port is
        // there; an early exit of the process also ends the wait.
        while (!File.Exists("com1") && !standIn.HasExited)
            Thread.Sleep(10);
    }

    string Connect()
    {
        StartStandIn(3);
        return modem.SearchModem();
    }

    // The modem sends these decimal bytes; messages are pumped until count events have come.
    void Send(string bytes, int count)
    {
        standIn.StandardInput.WriteLine(bytes);
        standIn.StandardInput.Flush();
        var time = Stopwatch.StartNew();
        // count is the running total of events, not the number raised by this send: the third Send
        // in LineEventsCarryTheirChannels waits for 3. After 5 seconds it returns anyway, leaving
        // any shortfall to the test's assertion.
        while (events.Count < count && time.ElapsedMilliseconds < 5000)
        {
            Application.DoEvents();
            Thread.Sleep(1);
        }
    }

    // The next count bytes that the stand-in got from the computer.
    string Received(int count)
    {
        var bytes = new List<string>();
        string b;
        // Each take waits up to 5 seconds; on a timeout fewer bytes come back and the joined
        // string fails its comparison.
        while (bytes.Count < count && received.TryTake(out b, 5000))
            bytes.Add(b);
        return string.Join(" ", bytes);
    }

    public void Dispose()
    {
        if (standIn != null)
        {
            standIn.Kill();
            standIn.WaitForExit();
        }
        File.Delete("com1");
        // With no port left to answer, a search closes the port and stops the polling.
        modem.SearchModem();
        Environment.CurrentDirectory = previousFolder;
        Directory.Delete(folder, true);
    }

    [Fact]
    public void SearchModemAnswersTheModemsLineCount()
    {
        Assert.Equal("3", Connect());
    }

    [Fact]
    public void SearchModemAnswersZeroWhenNoModemAnswers()
    {
        Assert.Equal("0", modem.SearchModem());
        StartStandIn(0);
        Assert.Equal("0", modem.SearchModem());
    }

    [Fact]
    public void CallerIdPackageRaisesNumberAndAByteBeforeTheStartCodeIsSkipped()
    {
        Connect();
        Send("103 0 9 1 2 150", 1);
        // The extra leading 7 is expected to be skipped, giving number 5 on channel 2.
        Send("7 102 5 150", 2);
        Assert.Equal(new[] { "Number 0912 3", "Number 5 2" }, events);
    }

    [Fact]
    public void DateBlockRaisesNumberThenDateTime()
    {
        Connect();
        Send("101 0 2 1 140 1 2 2 5 1 4 3 0 150", 2);
        Assert.Equal(new[] { "Number 021 1", "DateTime 12 25 14 30" }, events);
    }

    [Fact]
    public void LineEventsCarryTheirChannels()
    {
        Connect();
        Send("222", 1);
        Send("201", 2);
        Send("183", 3);
        Assert.Equal(new[] { "Hook_Off 2", "Hook_On 1", "Ring 3" }, events);
    }

    [Fact]
    public void DriverPriceCarriesTheKeptPasswordUntilDriverStatusFalse()
    {
        Connect();
        Send("44 57 48", 1);
        Send("45 16 2", 2);
        // Besides sending byte 41, this is expected to drop the kept password, so the third price
        // reports 0.
        modem.DriverStatus(false);
        Assert.Equal("41", Received(1));
        Send("45 16 2", 3);
        Assert.Equal(new[] { "DriverPrice 12345 ", "DriverPrice 12345 528", "DriverPrice 0 528" }, events);
    }

    [Fact]
    public void DriverGetInAndGetOut()
    {
        Connect();
        Send("42 1 1", 1);
        Send("43 2 1", 2);
        Assert.Equal(new[] { "DriverGetIn 257", "DriverGetOut 258" }, events);
    }

    [Fact]
    public void DisposingTheComponentClosesThePortAndStopsThePolling()
    {
        Connect();
        // Had polling continued, byte 222 would raise Hook_Off 2 as in
        // LineEventsCarryTheirChannels; Send waits its full 5 seconds before the empty check.
        modem.Dispose();
        Send("222", 1);
        Assert.Empty(events);
    }

    [Fact]
    public void CommandsSendTheirBytesOnlyOnAnOpenPort()
    {
        StartStandIn(3);
        // Until SearchModem opens the port these four commands are expected to send nothing, so
        // all 13 bytes come from the calls after it.
        modem.Dialer("9");
        modem.SelectLine("1", "1");
        modem.PlaySound("1", "1");
        modem.StopSound("1", "1");
        modem.SearchModem();
        modem.Dialer("021p5");
        modem.SelectLine("3", "2");
        modem.PlaySound("4", "1");
        modem.StopSound("4", "1");
        modem.DriverStatus(true);
        Assert.Equal("60 0 2 1 10 5 93 72 94 71 94 71 40", Received(13));
    }
}
