/*
 * Declares the members that the wrapper AxUserControlSim hands on to an attached control, plus an
 * empty event interface. UserControlSim implements these members and records each call. The tests
 * expect an attached object that does not implement _UserControlSim to leave copytofile throwing
 * InvalidActiveXStateException.
 */
namespace UserCtlSim
{
    /// <summary>
    /// The simulator control's interface, as the wrapper AxUserControlSim calls it.
    /// </summary>
    public interface _UserControlSim
    {
        /// <summary>
        /// The property is read and written through the wrapper, and the example sets it to the
        /// program's base directory before reading it back.
        /// </summary>
        string SetStdExePath { get; set; }
        /// <summary>
        /// A ref string parameter needs an assignable variable, so a caller copies a literal or a
        /// foreach variable into a local first, as the example does with fname.
        /// </summary>
        void spanningtreeswmacaddr_fromfile(ref string fname);
        void devcoordinates_fromfile(ref string fname);
        /// <summary>
        /// This takes ref object rather than string, so the argument must be a variable declared as
        /// object, because a string variable will not bind by reference.
        /// </summary>
        void Dispshans(ref object strcont);
        void cleartextcontent();
        void DispSimufcont(ref object strcont);
        /// <summary>
        /// In UserControlSim this returns all the Dispshans and DispSimufcont input since the last
        /// cleartextcontent.
        /// </summary>
        string copytofile();
        void InitializeControl();
        void set_default();
        void loadexhibit();
        void loadconffile(ref string expconf);
        void net_des_fromfile(ref string fname);
        void vlanadd_fromfile(ref string fname);
        void delcolumn();
        void device_id_populate();
        void macadd_fromfile(ref string fname);
        void port_security_fromfile(ref string fname);
        void framemap_fromfile(ref string fname);
        void intdev_fromfile(ref string fname);
        void intdet_fromfile(ref string fname);
        void vlink_fromfile(ref string fname);
        void nat_device_fromfile(ref string fname);
        void natmap_fromfile(ref string fname);
        void acclist_fromfile(ref string fname);
        void ExtAclistfromfile(ref string fname);
        void mac_add_from_fileforrouter(ref string fname);
        void IPv6info_fromfile(ref string fname);
        void DHCPinfo_fromfile(ref string fname);
        void bgpinfo_fromfile(ref string fname);
        void routeredistinfo_fromfile(ref string fname);
        void devcoordinates_fromconfigfile(ref string fname);
        void bgpneginfo_fromfile(ref string fname);
        void exppathfromfile(ref string fname);
        void natpool_fromfile(ref string fname);
        void openfile(ref string fname);
        void loadexpfile(ref string expf);
        void subint_fromfile(ref string fname);
    }

    /// <summary>
    /// The control's event interface; the wrapper declares no events.
    /// </summary>
    public interface __UserControlSim
    {
    }
}
