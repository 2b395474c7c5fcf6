/*
 * Mutable progress payload with nullable work counts, a message and an Abort flag.
 */
namespace Melvevan.Libraries.VelviTia.ApplicationFeedback
{
    public class GenericProgressArgs
    {
        public long? WorkCompleted { get; set; }

        public long? TotalWork { get; set; }

        public string Message { get; set; }

        public bool Abort { get; set; }
    }
}
