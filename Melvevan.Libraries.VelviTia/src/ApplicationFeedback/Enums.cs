/*
 * Enums that classify messages, progress phases and task levels.
 */
namespace Melvevan.Libraries.VelviTia.ApplicationFeedback;

public enum MessageLevel
{
    Info,
    Warning,
    Error,
    Fatal,
    Status,
    Tip
}

public enum ProgressType
{
    Start,
    Progress,
    Complete
}

public enum TaskLevel
{
    Main = 0,
    /// <summary>
    /// SubTask is 99, apart from the numbered levels 1 to 5.
    /// </summary>
    SubTask = 99,
    SubTask1 = 1,
    SubTask2 = 2,
    SubTask3 = 3,
    SubTask4 = 4,
    SubTask5 = 5
}
