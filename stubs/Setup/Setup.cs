// Stand-in for the installer that an update downloads and starts: the real one is not built here,
// so it only says so.
using System.Windows.Forms;

static class Setup {
    static void Main() {
        MessageBox.Show("BC-Sync f. Formula: Ersatz für das Installationsprogramm des Updates, es wird nichts installiert.", "Setup");
    }
}
