/*
 * Tests the event provider named by the ComEventInterface attribute of _DCyvotix32Events_Event,
 * built around a Stubs.FormulaF735 control. Each test writes a fresh two-line temp file, adds
 * handlers that log to a shared list, runs Transfer and compares the log with the expected order.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Formula;
using Xunit;

/// <summary>
/// The event provider that the runtime joins to _DCyvotix32Events_Event, on the F-735 stand-in.
/// </summary>
public class EventProviderTests {
    private readonly string memory = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
    private readonly Stubs.FormulaF735 control = new Stubs.FormulaF735();
    private readonly _DCyvotix32Events_Event events;
    private readonly List<string> calls = new List<string>();

    public EventProviderTests() {
        File.WriteAllLines(memory, new[] { "a", "b" });
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", memory);
        // The provider type is read from the attribute and created by reflection, with the control
        // as its constructor argument.
        Type provider = typeof(_DCyvotix32Events_Event).GetCustomAttribute<ComEventInterfaceAttribute>().EventProvider;
        events = (_DCyvotix32Events_Event)Activator.CreateInstance(provider, control);
        control.DataEventEnabled = true;
    }

    /// <summary>
    /// Ten rounds of 10 ms sleep and DoEvents give queued events about 100 ms to be dispatched on
    /// this thread.
    /// </summary>
    private void Transfer() {
        control.Open();
        for (int i = 0; i < 10; i++) {
            System.Threading.Thread.Sleep(10);
            Application.DoEvents();
        }
    }

    private void OnData(short id) { calls.Add("data " + control.DeviceData); }
    private void OnOtherData(short id) { calls.Add("other " + control.DeviceData); }

    [Fact]
    public void EachEventReachesItsOwnHandlers() {
        events.DataEvent += OnData;
        events.OutputCompleteEvent += id => calls.Add("complete");
        events.ErrorEvent += (int code, int extended, int locus, ref int response) => calls.Add("error " + code);
        Transfer();
        // With the file gone, the second transfer adds only the error entry.
        File.Delete(memory);
        Transfer();
        Assert.Equal(new[] { "data a", "data b", "complete", "error 108" }, calls);
    }

    [Fact]
    public void AnUnsubscribedHandlerGetsNothingAndTheLastOneLetsGo() {
        events.DataEvent += OnData;
        events.DataEvent += OnOtherData;
        events.DataEvent -= OnData;
        Transfer();
        // With no DataEvent handler left, the next transfer logs nothing; the later += must
        // subscribe anew.
        events.DataEvent -= OnOtherData;
        Transfer();
        events.DataEvent += OnData;
        Transfer();
        Assert.Equal(new[] { "other a", "other b", "data a", "data b" }, calls);
    }

    [Fact]
    public void DisposeLetsGoOfEveryHandler() {
        events.DataEvent += OnData;
        events.OutputCompleteEvent += id => calls.Add("complete");
        ((IDisposable)events).Dispose();
        // Dispose removed both handlers, so nothing is logged.
        Transfer();
        Assert.Empty(calls);
    }
}
