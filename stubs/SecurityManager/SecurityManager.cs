// Stand-in for the SecurityManager component (turns Outlook's object-model and CDO security prompts
// off and on). The Outlook stand-in shows no prompts, so it only keeps the switches.
namespace SecurityManager
{
    public class SecurityManager
    {
        public bool DisableOOMWarnings { get; set; }
        public bool DisableCDOWarnings { get; set; }
    }
}
