/*
 * Routes application messages at five severities through one private helper. That helper first
 * publishes a LogEvent on the shared event bus and then passes the message and any exception to an
 * ILogger supplied at start-up. A static constructor reads the entry assembly's file version
 * resource once, filling the product properties that both the log header and the log file path
 * use. Initialize stores the logger and at once writes a system-information header, so bus
 * subscribers also receive the header lines. Until Initialize runs, messages still go to the bus
 * but skip the logger step.
 */
using System;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Diagnostics;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Microsoft.Extensions.Logging;

namespace Melvevan.Libraries.VelviTia.ApplicationFeedback;

public static class Logging
{
    /// <summary>
    /// Runs once, before any member is first used. The property initializers to null! have already
    /// run, so these assignments overwrite them. With no entry assembly, every property keeps that
    /// initial value.
    /// </summary>
    static Logging()
    {
        Assembly? entryAssembly = Assembly.GetEntryAssembly();
        if (entryAssembly != null)
        {
            ApplicationPath = System.IO.Path.GetDirectoryName(entryAssembly.Location);

            FileVersionInfo fileInfo = FileVersionInfo.GetVersionInfo(entryAssembly.Location);
            if (fileInfo != null)
            {
                CompanyName = fileInfo.CompanyName;
                ProductName = fileInfo.ProductName;
                ProductVersion = fileInfo.ProductVersion?.ToString()!;
                FileVersion = fileInfo.FileVersion?.ToString()!;
                LegalCopyright = fileInfo.LegalCopyright;
            }
        }
    }

    private static ILogger? _logger;
    public static void Initialize(ILogger loggerInstance)
    {
        // Replaces any earlier logger, and calling Initialize again writes the header again.
        _logger = loggerInstance;
        
        DumpLogHeader();
    }

    #region Helpers

    /// <summary>
    /// The bus event carries only the level and the message, so subscribers never see the
    /// exception. Only the logger receives it.
    /// </summary>
    private static void Log(LogLevel logLevel, string message, Exception? exception)
    {
        //publish the log event on the event bus
        EventBus.Instance?.Publish<LogEvent>(new LogEvent(logLevel, message));
        //now pass it on to the logger
        _logger?.Log(logLevel, exception, message);
    }

    #endregion

    #region Logging Functions

    public static void LogInfo(string message)
    {
        Log(LogLevel.Information, message, null);
    }

    public static void LogInfo(string message, Exception ex)
    {
        Log(LogLevel.Information, message, ex);
    }

    public static void LogDebug(string message)
    {
        Log(LogLevel.Debug, message, null);
    }

    public static void LogDebug(string message, Exception ex)
    {
        Log(LogLevel.Debug, message, ex);
    }

    public static void LogWarn(string message)
    {
        Log(LogLevel.Warning, message, null);
    }

    public static void LogWarn(string message, Exception ex)
    {
        Log(LogLevel.Warning, message, ex);
    }

    public static void LogError(string message)
    {
        Log(LogLevel.Error, message, null);
    }

    public static void LogError(string message, Exception ex)
    {
        Log(LogLevel.Error, message, ex);
    }

    /// <summary>
    /// Fatal maps to LogLevel.Critical, the most severe level that logs anything.
    /// </summary>
    public static void LogFatal(string message)
    {
        Log(LogLevel.Critical, message, null);
    }

    public static void LogFatal(string message, Exception ex)
    {
        Log(LogLevel.Critical, message, ex);
    }

    #endregion





    
    public static string ApplicationPath { get; private set; } = null!;
    public static string ProductName { get; private set; } = null!;
    public static string CompanyName { get; private set; } = null!;
    public static string ProductVersion { get; private set; } = null!;
    public static string FileVersion { get; private set; } = null!;
    public static string LegalCopyright { get; private set; } = null!;

    /// <summary>
    /// Builds CommonApplicationData\company\product\logs\log_yyyy_MM.txt. Each name comes from its
    /// argument when given, otherwise from the version resource. The month part comes from the
    /// local clock, so each calendar month gets its own file; for example, a call in the third
    /// month ends in _03.txt. The call creates the directory as a side effect, and an existing
    /// directory is left as is.
    /// </summary>
    public static string GetFileName(string? impersonatedCompanyName = null, string? impersonatedProductName = null)
    {
        string folderName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
        folderName = System.IO.Path.Combine(folderName, impersonatedCompanyName ?? CompanyName ?? string.Empty);
        folderName = System.IO.Path.Combine(folderName, impersonatedProductName ?? ProductName ?? string.Empty);
        folderName = Path.Combine(folderName, "logs");

        Directory.CreateDirectory(folderName);

        string fileName = Path.Combine(folderName, "log_" + DateTime.Now.ToString("yyyy_MM") + ".txt");
        return fileName;
    }

    #region Log Header

    /// <summary>
    /// Private to prevent having to be called onerously
    /// </summary>
    private static void DumpLogHeader()
    {
        string folderName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
        folderName = System.IO.Path.Combine(folderName, CompanyName ?? string.Empty);
        folderName = System.IO.Path.Combine(folderName, ProductName ?? string.Empty);

        #pragma warning disable CA1416
        
        // Header lines go through LogInfo, so they are logged at Information level and published
        // on the bus like any other message.
        LogInfo("");
        LogInfo(""); 
        LogInfo("*Start Debug ****************************************************************************************");
        LogInfo(""); 
        LogInfo("System Information");
        LogInfo("----------------------------------------------------");
        LogInfo("Product           : " + ProductName);
        LogInfo("OS Architecture   : " + (Environment.Is64BitOperatingSystem ? "x64" : "x86"));
        LogInfo("App Architecture  : " + (Environment.Is64BitProcess ? "x64" : "x86"));
        LogInfo("Product Version   : " + ProductVersion);
        LogInfo("Assembly Version  : " + FileVersion);
        LogInfo("Machine Name      : " + Environment.MachineName);
        LogInfo("User Name         : " + Environment.UserName);
        LogInfo("Domain Name       : " + Environment.UserDomainName);
        LogInfo("OS Name           : " + Environment.OSVersion.ToString());
        LogInfo("Windows Version   : " + Environment.OSVersion.Version.ToString());
        LogInfo("Current Directory : " + Environment.CurrentDirectory);
        LogInfo("System Directory  : " + Environment.SystemDirectory);
        LogInfo("Command Line      : " + Environment.CommandLine);
        LogInfo("----------------------------------------------------");
        LogInfo("");

        #pragma warning restore CA1416
    }

    #endregion
}
