/*
 * Each test gets a fresh temp folder holding a two-line data file, passed to the control through
 * an environment variable, and a shown form that hosts the wrapper. The tests check forwarded
 * properties and calls, events that come back through the sink, calls that omit their optional
 * argument, the error-response copy-back, and the exceptions from a wrapper with no control.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using AxFormula;
using Formula;
using Xunit;
using Ax = AxFormula.AxFormula;

/// <summary>
/// The wrapper on a form, hosting the F-735 stand-in as the program hosts it.
/// </summary>
public class AxFormulaTests : IDisposable {
    private readonly string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
    private readonly Form form = new Form();
    private readonly Ax ax = new Ax();

    public AxFormulaTests() {
        Directory.CreateDirectory(folder);
        File.WriteAllLines(Path.Combine(folder, "memory.txt"), new[] { "1 4711 3", "2 4712 5" });
        Environment.SetEnvironmentVariable("FORMULA_F735_DATA", Path.Combine(folder, "memory.txt"));
        form.Controls.Add(ax);
        form.Show();
        // Show creates the handle, so AttachInterfaces and CreateSink run. DoEvents then lets
        // pending messages finish before a test starts.
        Application.DoEvents();
    }

    public void Dispose() {
        form.Dispose();
    }

    [Fact]
    public void OpenForwardsToTheControlAndItsEventsComeBack() {
        var records = new List<string>();
        bool complete = false;
        ax.DataEvent += (sender, e) => records.Add(((Ax)sender).DeviceData);
        ax.OutputCompleteEvent += (sender, e) => complete = true;
        ax.DataEventEnabled = true;
        Assert.Equal(0, ax.Open());
        Assert.Equal((int)StateConstant.FormulaStateIdle, ax.CtlState);
        // Polls at most 100 times, 10 ms apart (about one second), for OutputCompleteEvent. If the
        // event never comes, the record assertion below decides the test.
        for (int i = 0; i < 100 && !complete; i++) {
            Application.DoEvents();
            System.Threading.Thread.Sleep(10);
        }
        Assert.Equal(new[] { "1 4711 3", "2 4712 5" }, records);
    }

    [Fact]
    public void LoadSaveAndTheCollectionsOmitTheirOptionalArgument() {
        Environment.CurrentDirectory = folder;
        Assert.Equal((int)ErrorConstant.FormulaErrorNoExist, ax.Load());
        ax.BaudRate = BaudRateConstant.FormulaBaud19200;
        Assert.Equal(0, ax.Save());
        ax.BaudRate = BaudRateConstant.FormulaBaud4800;
        Assert.Equal(0, ax.Load());
        Assert.Equal(BaudRateConstant.FormulaBaud19200, ax.BaudRate);
        Assert.Null(ax.get_Satellites());
        Assert.Null(ax.get_Terminals());
    }

    [Fact]
    public void TheErrorResponseOfAHandlerGoesBackToTheControl() {
        ax.ErrorEvent += (sender, e) => {
            Assert.Same(ax, sender);
            Assert.Equal(108, e.resultCode);
            e.errorResponse = 12;
        };
        int response = 11;
        // Calls the sink directly, with no COM event, so only the copy-back is tested: 11 goes in,
        // the handler writes 12, and 12 comes back by ref.
        new AxFormulaEventMulticaster(ax).ErrorEvent(108, 0, 0, ref response);
        Assert.Equal(12, response);
    }

    [Fact]
    public void WithoutAControlEveryMemberThrows() {
        // This wrapper is never added to a form, so it has no handle, AttachInterfaces never runs,
        // and ocx stays null.
        using (var bare = new Ax()) {
            Assert.Throws<AxFormula.AxHost.InvalidActiveXStateException>(() => bare.Open());
            Assert.Throws<AxFormula.AxHost.InvalidActiveXStateException>(() => bare.CtlState);
            Assert.Throws<AxFormula.AxHost.InvalidActiveXStateException>(() => bare.Load());
        }
    }
}
