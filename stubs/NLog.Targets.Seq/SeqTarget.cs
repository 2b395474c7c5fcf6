// Stand-in for NLog.Targets.Seq.SeqTarget (the remote Seq log server target, not served): a target
// that takes the program's settings and sends its events nowhere.
namespace NLog.Targets.Seq
{
    [Target("Seq")]
    public class SeqTarget : Target
    {
        public string ServerUrl { get; set; }
        public string ApiKey { get; set; }

        protected override void Write(LogEventInfo logEvent) { }
    }
}
