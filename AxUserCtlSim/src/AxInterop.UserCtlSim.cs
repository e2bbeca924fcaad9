/*
 * Hosts a COM ActiveX control in Windows Forms and forwards every public call to it.
 * AxUserControlSim derives from AxHost, which creates the COM object from the class ID. AxHost
 * then calls AttachInterfaces to cast the running object into the ocx field, CreateSink to
 * register for the control's events, and DetachSink when the object is torn down. Every property
 * and method checks ocx first and throws InvalidActiveXStateException while it is null; otherwise
 * it passes its arguments straight through. AxUserControlSimEventMulticaster is the object
 * registered at the control's event connection point, and it keeps a reference back to its host.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using AxHost=System.Windows.Forms.AxHost;

namespace AxUserCtlSim
{
    /// <summary>
    /// The class ID in this attribute and the string passed to the base constructor name the same
    /// COM class. AxHost uses the constructor string to create the object, so the two must be
    /// changed together.
    /// </summary>
    [AxHost.ClsidAttribute("{3e8fec3b-287a-4365-b8a1-86ee9701950c}")]
    [DesignTimeVisible(true)]
    public class AxUserControlSim : AxHost
    {
        /// <summary>
        /// Typed reference to the running COM object. It stays null until AttachInterfaces
        /// succeeds, and stays null for good if that cast fails, which leaves every member below
        /// throwing.
        /// </summary>
        private UserCtlSim._UserControlSim ocx = null;

        /// <summary>
        /// Only hands the class ID to AxHost; the COM object is not created here, so ocx is still
        /// null when the constructor returns and no member may be called yet.
        /// </summary>
        public AxUserControlSim() : 
                base("3e8fec3b-287a-4365-b8a1-86ee9701950c")
        {
        }

        /// <summary>
        /// Hidden keeps the designer from writing this property into generated form code, which
        /// matters because reading it before the control is live throws. The DispId is the dispatch
        /// identifier the COM property is declared with.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1745027072)]
        public virtual string SetStdExePath
        {
            get 
            {
                if (ocx == null)
                {
                    // The exception names the member and whether it was a get, a set or a method
                    // call, so the message shows which access came too early.
                    throw new AxHost.InvalidActiveXStateException("SetStdExePath", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ocx.SetStdExePath;
            }
            set 
            {
                if (ocx == null)
                {
                    throw new AxHost.InvalidActiveXStateException("SetStdExePath", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The value goes to the control without any check here, so a null or empty path is
                // passed through as is.
                ocx.SetStdExePath = value;
            }
        }

        /// <summary>
        /// Like the other string-taking methods, the argument is passed by ref because the wrapped
        /// interface method takes it that way; whatever the control writes back into the string
        /// appears in the caller's variable after the call returns.
        /// </summary>
        public virtual void spanningtreeswmacaddr_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("spanningtreeswmacaddr_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.spanningtreeswmacaddr_fromfile(ref fname);
        }

        public virtual void devcoordinates_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("devcoordinates_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.devcoordinates_fromfile(ref fname);
        }

        /// <summary>
        /// The argument is an object rather than a string, so the caller may pass any value the
        /// interop layer can marshal as a COM VARIANT, and it may come back replaced.
        /// </summary>
        public virtual void Dispshans(ref System.Object strcont)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Dispshans", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.Dispshans(ref strcont);
        }

        /// <summary>
        /// Takes no arguments. Like every method here it only checks ocx and forwards, so any
        /// failure inside the control surfaces as an exception from the interop call, not from this
        /// wrapper.
        /// </summary>
        public virtual void cleartextcontent()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("cleartextcontent", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.cleartextcontent();
        }

        public virtual void DispSimufcont(ref System.Object strcont)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DispSimufcont", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DispSimufcont(ref strcont);
        }

        /// <summary>
        /// The only method here that returns a value; the string comes straight from the control,
        /// and nothing in the wrapper checks it for null or empty.
        /// </summary>
        public virtual string copytofile()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("copytofile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return ocx.copytofile();
        }

        /// <summary>
        /// Calls the control's own InitializeControl method through the COM interface. It is
        /// separate from AxHost's creation sequence, and calling it before AttachInterfaces has run
        /// throws rather than being deferred.
        /// </summary>
        public virtual void InitializeControl()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("InitializeControl", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.InitializeControl();
        }

        public virtual void set_default()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("set_default", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.set_default();
        }

        public virtual void loadexhibit()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("loadexhibit", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.loadexhibit();
        }

        /// <summary>
        /// The parameter name differs from the fname used elsewhere, but the call pattern is the
        /// same: guard, then pass the ref string through unchanged.
        /// </summary>
        public virtual void loadconffile(ref string expconf)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("loadconffile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.loadconffile(ref expconf);
        }

        public virtual void net_des_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("net_des_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.net_des_fromfile(ref fname);
        }

        public virtual void vlanadd_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("vlanadd_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.vlanadd_fromfile(ref fname);
        }

        public virtual void delcolumn()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("delcolumn", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.delcolumn();
        }

        public virtual void device_id_populate()
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("device_id_populate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.device_id_populate();
        }

        public virtual void macadd_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("macadd_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.macadd_fromfile(ref fname);
        }

        public virtual void port_security_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("port_security_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.port_security_fromfile(ref fname);
        }

        public virtual void framemap_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("framemap_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.framemap_fromfile(ref fname);
        }

        public virtual void intdev_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("intdev_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.intdev_fromfile(ref fname);
        }

        public virtual void intdet_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("intdet_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.intdet_fromfile(ref fname);
        }

        public virtual void vlink_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("vlink_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.vlink_fromfile(ref fname);
        }

        public virtual void nat_device_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("nat_device_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.nat_device_fromfile(ref fname);
        }

        public virtual void natmap_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("natmap_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.natmap_fromfile(ref fname);
        }

        public virtual void acclist_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("acclist_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.acclist_fromfile(ref fname);
        }

        public virtual void ExtAclistfromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ExtAclistfromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.ExtAclistfromfile(ref fname);
        }

        public virtual void mac_add_from_fileforrouter(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("mac_add_from_fileforrouter", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.mac_add_from_fileforrouter(ref fname);
        }

        public virtual void IPv6info_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("IPv6info_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.IPv6info_fromfile(ref fname);
        }

        public virtual void DHCPinfo_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("DHCPinfo_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.DHCPinfo_fromfile(ref fname);
        }

        public virtual void bgpinfo_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("bgpinfo_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.bgpinfo_fromfile(ref fname);
        }

        public virtual void routeredistinfo_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("routeredistinfo_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.routeredistinfo_fromfile(ref fname);
        }

        public virtual void devcoordinates_fromconfigfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("devcoordinates_fromconfigfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.devcoordinates_fromconfigfile(ref fname);
        }

        public virtual void bgpneginfo_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("bgpneginfo_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.bgpneginfo_fromfile(ref fname);
        }

        public virtual void exppathfromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("exppathfromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.exppathfromfile(ref fname);
        }

        public virtual void natpool_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("natpool_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.natpool_fromfile(ref fname);
        }

        public virtual void openfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("openfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.openfile(ref fname);
        }

        public virtual void loadexpfile(ref string expf)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("loadexpfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.loadexpfile(ref expf);
        }

        public virtual void subint_fromfile(ref string fname)
        {
            if (ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("subint_fromfile", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            ocx.subint_fromfile(ref fname);
        }

        /// <summary>
        /// Set only in CreateSink; the field keeps the sink object referenced from managed code
        /// while it is registered with the control.
        /// </summary>
        AxUserControlSimEventMulticaster eventMulticaster;

        protected override void CreateSink() {
            // wire events

            try {
                // The multicaster receives this host as its parent, so it holds a reference to the
                // host it serves.
                eventMulticaster = new AxUserControlSimEventMulticaster(this);
                // Registers the multicaster with the control's connection point for the
                // __UserControlSim source interface, and the returned cookie is what DetachSink
                // later uses to unregister. This reads this.ocx, so it depends on AttachInterfaces
                // having set the field first; if the field is null, the resulting exception is
                // caught below.
                cookie = new AxHost.ConnectionPointCookie(this.ocx, eventMulticaster, typeof(UserCtlSim.__UserControlSim));
            }
            catch (Exception e) 
            {
                // Debug.Fail reports only in debug builds and does not rethrow. A failed hookup
                // therefore leaves cookie null and the control running without events.
                Debug.Fail("Couldn't bind to sink interface " + e.Message);    
            }

        }
        /// <summary>
        /// Null until CreateSink succeeds; the constructor call either completes and assigns it or
        /// throws before assignment.
        /// </summary>
        AxHost.ConnectionPointCookie cookie;



        /// <summary>
        /// called when the underlying control is being destroyed
        /// </summary>
        protected override void DetachSink() {
            try {
                // If CreateSink failed, cookie is null here. The resulting exception is caught
                // below like any disconnect error, so teardown continues.
                cookie.Disconnect();
            }
            catch (Exception e) {
                // The same fail-and-continue handling as CreateSink. A problem while unregistering
                // is reported in debug builds and otherwise ignored, so destruction of the control
                // is not interrupted.
                Debug.Fail("Couldn't bind to sink interface " + e.Message);             
            }
        }


        /// <summary>
        /// called after the propertybag has loaded the saved state
        /// </summary>
        protected override void AttachInterfaces() 
        {
            try {
                // GetOcx returns the running COM object. Casting it to the generated interface
                // type performs a QueryInterface; if the object does not support that interface,
                // the cast throws and ocx is left null.
                this.ocx = (UserCtlSim._UserControlSim)(this.GetOcx());
            }   
            catch (Exception e) {
                // Because the failure is swallowed, callers learn of it only later, when the first
                // member call throws InvalidActiveXStateException.
                Debug.Fail("Couldn't bind to ocx interface " + e.Message);
            }
        }

    }

    /// <summary>
    /// ClassInterfaceType.None stops COM interop from generating a class interface. COM therefore
    /// sees this object only through the __UserControlSim interface it implements, which is the
    /// interface the connection point is registered for.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxUserControlSimEventMulticaster : UserCtlSim.__UserControlSim 
    {
        /// <summary>
        /// The host this sink belongs to, fixed at construction; the multicaster keeps no other
        /// state.
        /// </summary>
        private AxUserControlSim parent;

        public AxUserControlSimEventMulticaster(AxUserControlSim parent) 
        {
            this.parent = parent;
        }
    }
}
