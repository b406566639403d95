/*
 * Lets new DirItems() create a DirItemsClass COM object, used through IDirItems.
 */
namespace eldeLia {
    using System.Runtime.InteropServices;
    
    [GuidAttribute("89E6BC68-FB75-4144-A710-F2E158D2CE04")]
    [CoClassAttribute(typeof(DirItemsClass))]
    [ComImport()]
    public interface DirItems : IDirItems {
    }
}
