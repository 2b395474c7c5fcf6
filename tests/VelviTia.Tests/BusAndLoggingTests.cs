/*
 * Checks three pieces of shared infrastructure: the event bus delivering by subscribed type, the
 * static Logging front end writing through an NLog file target, and ExceptionHelper raising its
 * static CustomErrorHandler event. Logging names and the error handler are process-wide static
 * state, so each test sets or subscribes them and then cleans up in a finally block.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Microsoft.Extensions.Logging;
using NLog.Extensions.Logging;
using Xunit;

namespace VelviTia.Tests
{
    public class BusAndLoggingTests
    {
        [Fact]
        public void EventBus_DeliversProgressEventToInterfaceSubscriber()
        {
            var bus = new EventBus();
            var received = new List<IProgressEvent>();
            Action<IProgressEvent> handler = received.Add;
            // The subscriber is registered for the IProgressEvent interface; the ProgressEvent
            // published below must reach it, while the LogEvent must not.
            bus.Subscribe(handler);

            bus.Publish(new ProgressEvent("Loading", 5, 20));
            bus.Publish(new LogEvent(LogLevel.Information, "not progress"));
            // Unsubscribe is given the same delegate instance, so the next publish must not arrive
            // and exactly one event is received.
            bus.Unsubscribe(handler);
            bus.Publish(new ProgressEvent("after unsubscribe"));

            var e = Assert.Single(received);
            Assert.Equal("Loading", e.Message);
            // 5 of 20 is expected to come out as 5 / 20 * 100 = 25 percent.
            Assert.Equal(25f, e.Percentage);
        }

        [Fact]
        public void Logging_WritesHeaderAndMessagesToItsFile()
        {
            // The program's exe carries these in its version resource; the test host does not.
            SetLoggingName("CompanyName", "VelviTiaTests");
            SetLoggingName("ProductName", "LoggingTest");
            string file = Logging.GetFileName();
            // Two levels up from the log file; the finally block deletes the folder above this
            // one, with everything under it.
            string folder = Path.GetDirectoryName(Path.GetDirectoryName(file));
            try
            {
                var config = new NLog.Config.LoggingConfiguration();
                // This layout turns the error below into the line "Error disk full
                // System.IO.IOException: no space" that the assertion looks for.
                config.AddRuleForAllLevels(new NLog.Targets.FileTarget("logFile") { FileName = file, Layout = "${level} ${message} ${exception}" });
                // The minimum level is Trace so the Debug message is not filtered out before it
                // reaches NLog.
                using (var factory = LoggerFactory.Create(b => b.SetMinimumLevel(LogLevel.Trace).AddNLog(config)))
                {
                    Logging.Initialize(factory.CreateLogger("test"));
                    Logging.LogError("disk full", new IOException("no space"));
                    Logging.LogDebug("detail");
                    // Both the global NLog factory and the configuration's own factory are flushed
                    // inside the using block, before the file is read.
                    NLog.LogManager.Flush();
                    config.LogFactory.Flush();
                }

                string text = File.ReadAllText(file);
                // The file must also carry a header with "System Information", text that none of
                // the logged messages supplies.
                Assert.Contains("System Information", text);
                Assert.Contains("Error disk full System.IO.IOException: no space", text);
                Assert.Contains("Debug detail", text);
            }
            finally
            {
                Directory.Delete(Path.GetDirectoryName(folder), true);
            }
        }

        /// <summary>
        /// GetSetMethod(true) returns the non-public setter, and invoking it on null sets the
        /// static property.
        /// </summary>
        private static void SetLoggingName(string property, string value)
            => typeof(Logging).GetProperty(property).GetSetMethod(true).Invoke(null, new object[] { value });

        [Fact]
        public void HandleError_RaisesCustomErrorHandlerWithDetails()
        {
            ErrorHandlerEventArgs args = null;
            EventHandler<ErrorHandlerEventArgs> handler = (s, e) => args = e;
            ExceptionHelper.CustomErrorHandler += handler;
            try
            {
                // The last argument false is expected to come back as VisualErrors false in the
                // event arguments.
                ExceptionHelper.HandleError(new InvalidOperationException("bad state"), "while importing", false);
            }
            finally
            {
                // Removing the handler in finally keeps the static event free of it for later
                // tests, even when HandleError throws.
                ExceptionHelper.CustomErrorHandler -= handler;
            }

            Assert.Equal("bad state", args.Message);
            Assert.False(args.VisualErrors);
            Assert.Contains("while importing", args.ExceptionMessageText);
            Assert.Contains("Message   : bad state", args.ExceptionMessageText);
        }
    }
}
