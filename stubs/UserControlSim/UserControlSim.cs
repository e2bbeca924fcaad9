// Stand-in for the simulator's ActiveX control UserControlSim, a whole simulator engine that
// can't be had here. It keeps the exe path and the text it would show, and records every other
// call with the file name it was handed, so that a caller can see what reached the control.
using System.Collections.Generic;

namespace UserCtlSim
{
    public class UserControlSim : _UserControlSim
    {
        /// <summary>
        /// The calls that reached the control, in order: the member's name, then the file name.
        /// </summary>
        public readonly List<string> Received = new List<string>();

        private string text = "";

        public string SetStdExePath { get; set; }

        public void Dispshans(ref object strcont) { text += strcont; }
        public void DispSimufcont(ref object strcont) { text += strcont; }
        public void cleartextcontent() { text = ""; }
        public string copytofile() { return text; }

        public void spanningtreeswmacaddr_fromfile(ref string fname) { Reached("spanningtreeswmacaddr_fromfile", fname); }
        public void devcoordinates_fromfile(ref string fname) { Reached("devcoordinates_fromfile", fname); }
        public void InitializeControl() { Reached("InitializeControl"); }
        public void set_default() { Reached("set_default"); }
        public void loadexhibit() { Reached("loadexhibit"); }
        public void loadconffile(ref string expconf) { Reached("loadconffile", expconf); }
        public void net_des_fromfile(ref string fname) { Reached("net_des_fromfile", fname); }
        public void vlanadd_fromfile(ref string fname) { Reached("vlanadd_fromfile", fname); }
        public void delcolumn() { Reached("delcolumn"); }
        public void device_id_populate() { Reached("device_id_populate"); }
        public void macadd_fromfile(ref string fname) { Reached("macadd_fromfile", fname); }
        public void port_security_fromfile(ref string fname) { Reached("port_security_fromfile", fname); }
        public void framemap_fromfile(ref string fname) { Reached("framemap_fromfile", fname); }
        public void intdev_fromfile(ref string fname) { Reached("intdev_fromfile", fname); }
        public void intdet_fromfile(ref string fname) { Reached("intdet_fromfile", fname); }
        public void vlink_fromfile(ref string fname) { Reached("vlink_fromfile", fname); }
        public void nat_device_fromfile(ref string fname) { Reached("nat_device_fromfile", fname); }
        public void natmap_fromfile(ref string fname) { Reached("natmap_fromfile", fname); }
        public void acclist_fromfile(ref string fname) { Reached("acclist_fromfile", fname); }
        public void ExtAclistfromfile(ref string fname) { Reached("ExtAclistfromfile", fname); }
        public void mac_add_from_fileforrouter(ref string fname) { Reached("mac_add_from_fileforrouter", fname); }
        public void IPv6info_fromfile(ref string fname) { Reached("IPv6info_fromfile", fname); }
        public void DHCPinfo_fromfile(ref string fname) { Reached("DHCPinfo_fromfile", fname); }
        public void bgpinfo_fromfile(ref string fname) { Reached("bgpinfo_fromfile", fname); }
        public void routeredistinfo_fromfile(ref string fname) { Reached("routeredistinfo_fromfile", fname); }
        public void devcoordinates_fromconfigfile(ref string fname) { Reached("devcoordinates_fromconfigfile", fname); }
        public void bgpneginfo_fromfile(ref string fname) { Reached("bgpneginfo_fromfile", fname); }
        public void exppathfromfile(ref string fname) { Reached("exppathfromfile", fname); }
        public void natpool_fromfile(ref string fname) { Reached("natpool_fromfile", fname); }
        public void openfile(ref string fname) { Reached("openfile", fname); }
        public void loadexpfile(ref string expf) { Reached("loadexpfile", expf); }
        public void subint_fromfile(ref string fname) { Reached("subint_fromfile", fname); }

        private void Reached(string member, string fname = null)
        {
            Received.Add(fname == null ? member : member + " " + fname);
        }
    }
}
