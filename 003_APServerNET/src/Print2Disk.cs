/*
 * COM interop declarations: through the CoClass attribute, new Print2Disk() creates an APServer
 * object used via _DPrint2Disk; both event interfaces declare no members.
 */
namespace APServerNET {
    using System.Runtime.InteropServices;

    [ComImport()]
    [GuidAttribute("EB6E003B-0513-4BD8-B750-269E59970FBC")]
    [CoClassAttribute(typeof(APServer))]
    public interface Print2Disk : _DPrint2Disk {
    }

    [TypeLibTypeAttribute(((short)(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)))]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DPrint2DiskEvents {
    }

    [ComVisible(false)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public interface _DPrint2DiskEvents_Event {
    }
}
