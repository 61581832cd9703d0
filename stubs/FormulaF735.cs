// Stand-in for the DATALOGIC Formula ActiveX control (CLSID BFB6440B-8D5A-11CF-B0E7-02608C3C80ED)
// and its F-735 scanner, a device that cannot be had here. The scanner's memory is a text file, one
// record a line, named by the environment variable FORMULA_F735_DATA; without it no scanner is
// attached. Its events go to every sink advised at its one connection point (_DCyvotix32Events).
namespace Stubs {
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using Formula;
    using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
    using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;
    using IEnumConnectionPoints = System.Runtime.InteropServices.ComTypes.IEnumConnectionPoints;
    using IEnumConnections = System.Runtime.InteropServices.ComTypes.IEnumConnections;

    [Guid("BFB6440B-8D5A-11CF-B0E7-02608C3C80ED")]
    public class FormulaF735 : _DCyvotix32, IConnectionPointContainer {
        public const string DataVariable = "FORMULA_F735_DATA";
        private const string ConfigFile = "F735.cfg";
        private readonly EventConnectionPoint events;

        public FormulaF735() {
            events = new EventConnectionPoint(this);
            State = (int)StateConstant.FormulaStateClosed;
            CommPort = CommPortConstant.FormulaCommPort1;
            BaudRate = BaudRateConstant.FormulaBaud9600;
            ByteSize = ByteSizeConstant.FormulaByteSize8;
            Parity = ParityConstant.FormulaParityNone;
            ControlObjectDescription = "Formula F-735 (stand-in)";
        }

        public BaudRateConstant BaudRate { get; set; }
        public ByteSizeConstant ByteSize { get; set; }
        public ParityConstant Parity { get; set; }
        public CommPortConstant CommPort { get; set; }
        public short Sleep { get; set; }
        public short AckTimeout { get; set; }
        public int State { get; set; }
        public int ResultCode { get; set; }
        public int ResultCodeExtended { get; set; }
        public string DeviceData { get; set; }
        public string ScanData { get; set; }
        public string ControlObjectDescription { get; set; }
        public int ControlObjectVersion { get; set; }
        public string ServiceObjectDescription { get; set; }
        public int ServiceObjectVersion { get; set; }
        public bool DataEventEnabled { get; set; }
        public USBConstant ConnectionType { get; set; }

        private static string DataFile {
            get { return Environment.GetEnvironmentVariable(DataVariable); }
        }

        /// <summary>
        /// Connects to the scanner; the memory is sent once the caller has returned to its message
        /// loop, as the device does.
        /// </summary>
        public int Open() {
            if (string.IsNullOrEmpty(DataFile))
                return Result(ErrorConstant.FormulaErrorNoHardware);
            State = (int)StateConstant.FormulaStateIdle;
            Timer later = new Timer();
            later.Interval = 1;
            later.Tick += delegate {
                later.Dispose();
                if (DataEventEnabled && State == (int)StateConstant.FormulaStateIdle)
                    Transfer();
            };
            later.Start();
            return Result(ErrorConstant.FormulaSuccess);
        }

        private void Transfer() {
            string[] records;
            try {
                records = File.ReadAllLines(DataFile);
            }
            catch (Exception) {
                State = (int)StateConstant.FormulaStateError;
                int response = 0;
                events.Raise(sink => sink.ErrorEvent(Result(ErrorConstant.FormulaErrorOffLine), 0, 0, ref response));
                return;
            }
            State = (int)StateConstant.FormulaStateBusy;
            for (short i = 0; i < records.Length; i++) {
                DeviceData = records[i];
                short id = i;
                events.Raise(sink => sink.DataEvent(id));
            }
            State = (int)StateConstant.FormulaStateIdle;
            events.Raise(sink => sink.OutputCompleteEvent(0));
        }

        public int Close() {
            State = (int)StateConstant.FormulaStateClosed;
            return Result(ErrorConstant.FormulaSuccess);
        }

        private int Result(ErrorConstant code) {
            ResultCode = (int)code;
            return ResultCode;
        }

        /// <summary>
        /// The port settings as lines of name=value in the given folder, or the current one.
        /// </summary>
        public int Save(object Path) {
            File.WriteAllLines(ConfigPath(Path), new string[] {
                "CommPort=" + CommPort, "BaudRate=" + BaudRate, "ByteSize=" + ByteSize, "Parity=" + Parity });
            return Result(ErrorConstant.FormulaSuccess);
        }

        public int Load(object Path) {
            string file = ConfigPath(Path);
            if (!File.Exists(file))
                return Result(ErrorConstant.FormulaErrorNoExist);
            Dictionary<string, string> values = new Dictionary<string, string>();
            foreach (string line in File.ReadAllLines(file)) {
                string[] pair = line.Split(new char[] { '=' }, 2);
                if (pair.Length == 2)
                    values[pair[0]] = pair[1];
            }
            CommPort = (CommPortConstant)Enum.Parse(typeof(CommPortConstant), values["CommPort"]);
            BaudRate = (BaudRateConstant)Enum.Parse(typeof(BaudRateConstant), values["BaudRate"]);
            ByteSize = (ByteSizeConstant)Enum.Parse(typeof(ByteSizeConstant), values["ByteSize"]);
            Parity = (ParityConstant)Enum.Parse(typeof(ParityConstant), values["Parity"]);
            return Result(ErrorConstant.FormulaSuccess);
        }

        private static string ConfigPath(object folder) {
            string path = folder as string;
            return System.IO.Path.Combine(string.IsNullOrEmpty(path) ? Environment.CurrentDirectory : path, ConfigFile);
        }

        /// <summary>
        /// The control's own settings dialog: OK applies the port settings and, with a scanner
        /// attached, connects.
        /// </summary>
        public void Action() {
            PortSettings settings = new PortSettings();
            settings.CommPort = CommPort;
            settings.BaudRate = BaudRate;
            settings.ByteSize = ByteSize;
            settings.Parity = Parity;
            using (Form dialog = new Form()) {
                dialog.Text = "Formula F-735";
                dialog.ClientSize = new System.Drawing.Size(320, 200);
                dialog.FormBorderStyle = FormBorderStyle.FixedDialog;
                dialog.StartPosition = FormStartPosition.CenterParent;
                PropertyGrid grid = new PropertyGrid();
                grid.SelectedObject = settings;
                grid.ToolbarVisible = false;
                grid.HelpVisible = false;
                grid.SetBounds(8, 8, 304, 150);
                Button ok = new Button();
                ok.Text = "OK";
                ok.DialogResult = DialogResult.OK;
                ok.SetBounds(152, 166, 75, 25);
                Button cancel = new Button();
                cancel.Text = "Abbrechen";
                cancel.DialogResult = DialogResult.Cancel;
                cancel.SetBounds(237, 166, 75, 25);
                dialog.Controls.AddRange(new Control[] { grid, ok, cancel });
                dialog.AcceptButton = ok;
                dialog.CancelButton = cancel;
                if (dialog.ShowDialog() != DialogResult.OK)
                    return;
            }
            CommPort = settings.CommPort;
            BaudRate = settings.BaudRate;
            ByteSize = settings.ByteSize;
            Parity = settings.Parity;
            if (!string.IsNullOrEmpty(DataFile))
                State = (int)StateConstant.FormulaStateIdle;
        }

        public void AboutBox() {
            MessageBox.Show(ControlObjectDescription);
        }

        public int HexWrite(string FileName) { return Result(ErrorConstant.FormulaErrorIllegal); }
        public object get_Satellites(object Index) { return null; }
        public object get_Terminals(object Index) { return null; }
        public bool FindDevice(short ID) { return false; }

        /// <summary>
        /// This stub throws NotImplementedException, unlike a COM connection point container, which
        /// must hand back an enumerator of its connection points.
        /// </summary>
        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) {
            throw new NotImplementedException();
        }

        /// <summary>
        /// An event interface other than _DCyvotix32Events gives a null connection point in this
        /// stub, unlike a COM connection point container, which returns CONNECT_E_NOCONNECTION; a
        /// .NET caller gets a COMException for that.
        /// </summary>
        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) {
            ppCP = riid == typeof(_DCyvotix32Events).GUID ? events : null;
        }

        public class PortSettings {
            public CommPortConstant CommPort { get; set; }
            public BaudRateConstant BaudRate { get; set; }
            public ByteSizeConstant ByteSize { get; set; }
            public ParityConstant Parity { get; set; }
        }

        /// <summary>
        /// The connection point for _DCyvotix32Events: Advise hands out a cookie for each sink.
        /// </summary>
        private class EventConnectionPoint : IConnectionPoint {
            private readonly IConnectionPointContainer container;
            private readonly Dictionary<int, _DCyvotix32Events> sinks = new Dictionary<int, _DCyvotix32Events>();
            private int lastCookie;

            public EventConnectionPoint(IConnectionPointContainer container) {
                this.container = container;
            }

            public void Raise(Action<_DCyvotix32Events> call) {
                foreach (_DCyvotix32Events sink in new List<_DCyvotix32Events>(sinks.Values))
                    call(sink);
            }

            public void Advise(object pUnkSink, out int pdwCookie) {
                pdwCookie = ++lastCookie;
                sinks.Add(pdwCookie, (_DCyvotix32Events)pUnkSink);
            }

            /// <summary>
            /// A cookie that no sink holds is ignored in this stub, unlike a COM connection point,
            /// which returns CONNECT_E_NOCONNECTION for it.
            /// </summary>
            public void Unadvise(int dwCookie) {
                sinks.Remove(dwCookie);
            }

            public void GetConnectionInterface(out Guid pIID) {
                pIID = typeof(_DCyvotix32Events).GUID;
            }

            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) {
                ppCPC = container;
            }

            public void EnumConnections(out IEnumConnections ppEnum) {
                throw new NotImplementedException();
            }
        }
    }
}
