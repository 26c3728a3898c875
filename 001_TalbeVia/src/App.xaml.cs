/*
 * Sets up configuration, Serilog and the dependency-injection container in the constructor, before
 * WPF calls OnStartup, and publishes the container and logger factory as static properties.
 * OnStartup lets only one process run per session by holding a named mutex, hooks global exception
 * logging, then shows the launcher and creates the main window. OnExit releases the mutex and
 * flushes the log. Log.Logger is assigned inside ConfigureServices, so logging works before the
 * container exists.
 */
using System.Reflection;
using System.Windows;
using System.Windows.Threading;
using DotNetEnv;
using TalbeVia.Configuration;
using TalbeVia.Services;
using TalbeVia.ViewModels;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Logging;
using Microsoft.Extensions.Options;
using Serilog;

namespace TalbeVia;

public partial class App : Application
{
    /// <summary>
    /// The Local\ prefix scopes the name to the current Windows session, so instances in other
    /// sessions do not block each other.
    /// </summary>
    private const string SingleInstanceMutexName = @"Local\LiciA.SingleInstance";
    private Mutex? _singleInstanceMutex;

    /// <summary>
    /// ConfigureServices must finish before BuildServiceProvider, because it both registers
    /// services and assigns the global Log.Logger that the logging registration uses.
    /// </summary>
    public App()
    {
        ServiceCollection services = new();
        ConfigureServices(services);
        ServiceProvider = services.BuildServiceProvider();
        LoggerFactory = ServiceProvider.GetRequiredService<ILoggerFactory>();
    }

    public static IServiceProvider ServiceProvider { get; private set; } = null!;

    public static ILoggerFactory LoggerFactory { get; private set; } = null!;

    private static void ConfigureServices(IServiceCollection services)
    {
        // Loading the .env file first lets it set DOTNET_ENVIRONMENT, which is read on the next
        // line.
        _ = Env.Load();
        string environment = Environment.GetEnvironmentVariable("DOTNET_ENVIRONMENT") ?? "Production";

        IConfigurationBuilder configurationBuilder = new ConfigurationBuilder()
            .SetBasePath(AppContext.BaseDirectory);

        // The comparison ignores case, so "production" also takes this branch. Later sources
        // override earlier ones, so appsettings.json and then environment variables override the
        // in-memory defaults. For example, DOTNET_ENVIRONMENT=Development loads appsettings.json
        // and then appsettings.Development.json.
        if (string.Equals(environment, "Production", StringComparison.OrdinalIgnoreCase))
        {
            configurationBuilder.AddInMemoryCollection(ProductionDefaults.ToConfigurationDictionary());
            _ = configurationBuilder.AddJsonFile("appsettings.json", optional: true, reloadOnChange: false);
        }
        else
        {
            _ = configurationBuilder.AddJsonFile("appsettings.json", optional: true, reloadOnChange: false);
            _ = configurationBuilder.AddJsonFile($"appsettings.{environment}.json", optional: true, reloadOnChange: false);
        }

        _ = configurationBuilder.AddEnvironmentVariables();

        IConfigurationRoot configuration = configurationBuilder.Build();

        // If the assembly has no version, "0" is used.
        string? appVersion = Assembly.GetExecutingAssembly().GetName().Version?.ToString() ?? "0";

        Log.Logger = new LoggerConfiguration()
            .ReadFrom.Configuration(configuration)
            .Enrich.FromLogContext()
            .Enrich.WithProperty("Application", "LiciA")
            .Enrich.WithProperty("Environment", environment.ToLowerInvariant())
            .Enrich.WithProperty("Version", appVersion)
            .Enrich.WithProperty("MachineName", Environment.MachineName)
            .Enrich.WithProperty("ProcessId", Environment.ProcessId)
            .Enrich.WithProperty("ProcessName", System.Diagnostics.Process.GetCurrentProcess().ProcessName)
            .CreateLogger();

        Log.Information("LiciA starting (environment: {StartupEnvironment})", environment);

        _ = services.AddSingleton<IConfiguration>(configuration);
        _ = services.Configure<ApiSettings>(configuration.GetSection("Api"));
        // Clearing the default providers leaves Serilog as the only sink for ILogger output.
        _ = services.AddLogging(builder =>
        {
            _ = builder.ClearProviders();
            _ = builder.AddSerilog(Log.Logger);
        });
        // The base address is read from options each time a client is created. A missing or
        // relative BaseUrl leaves BaseAddress unset and only logs a warning.
        _ = services.AddHttpClient<HttpIAService>((sp, client) =>
        {
            IOptions<ApiSettings> options = sp.GetRequiredService<IOptions<ApiSettings>>();
            if (Uri.TryCreate(options.Value.BaseUrl, UriKind.Absolute, out Uri? baseUri))
            {
                client.BaseAddress = baseUri;
            }
            else
            {
                Log.Warning("Api:BaseUrl is not configured for environment '{StartupEnvironment}'; requests will fail until it is set.", environment);
            }
        });

        _ = services.AddSingleton<LiciaSettingsCache>();
        _ = services.AddSingleton<ChatViewModel>();
        _ = services.AddSingleton<MainWindow>();
        _ = services.AddSingleton<TalbeViaLauncher>();
    }

    protected override void OnStartup(StartupEventArgs e)
    {
        // If createdNew is false, another process holds the name and this one does not own the
        // mutex, so it is disposed without ReleaseMutex and the application shuts down.
        _singleInstanceMutex = new Mutex(initiallyOwned: true, SingleInstanceMutexName, out bool createdNew);
        if (!createdNew)
        {
            _singleInstanceMutex.Dispose();
            _singleInstanceMutex = null;
            Shutdown();
            return;
        }

        // The handlers are attached only after the single-instance check passes, so a duplicate
        // process exits without hooking them.
        AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
        DispatcherUnhandledException += OnDispatcherUnhandledException;
        TaskScheduler.UnobservedTaskException += OnUnobservedTaskException;

        base.OnStartup(e);

        TalbeViaLauncher launcher = ServiceProvider.GetRequiredService<TalbeViaLauncher>();
        launcher.Show();
        // MainWindow is resolved only to construct the singleton; it is not shown here.
        _ = ServiceProvider.GetRequiredService<MainWindow>();

        if (System.Diagnostics.Debugger.IsAttached)
        {
            // Loaded priority defers the call until the launcher has finished loading.
            _ = launcher.Dispatcher.BeginInvoke(() =>
            {
                launcher.OuvrirModeAide();
            }, DispatcherPriority.Loaded);
        }
    }

    protected override void OnExit(ExitEventArgs e)
    {
        // The mutex is null in the duplicate-instance path, so release happens only in the process
        // that owns it.
        if (_singleInstanceMutex is not null)
        {
            _singleInstanceMutex.ReleaseMutex();
            _singleInstanceMutex.Dispose();
            _singleInstanceMutex = null;
        }

        Log.Information("LiciA shutting down (exit code: {ExitCode})", e.ApplicationExitCode);
        Log.CloseAndFlush();

        base.OnExit(e);
    }

    private static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e)
    {
        // ExceptionObject may not be an Exception, in which case null is logged. The flush runs
        // because the process may be terminating.
        Log.Fatal(e.ExceptionObject as Exception, "Unhandled AppDomain exception (terminating: {IsTerminating})", e.IsTerminating);
        Log.CloseAndFlush();
    }

    private static void OnDispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs e)
    {
        Log.Error(e.Exception, "Unhandled Dispatcher exception");
        // Marking the exception handled keeps the application running after a UI-thread exception.
        e.Handled = true;
    }

    private static void OnUnobservedTaskException(object? sender, UnobservedTaskExceptionEventArgs e)
    {
        Log.Error(e.Exception, "Unobserved task exception");
        // SetObserved marks the task exception as handled after it has been logged.
        e.SetObserved();
    }
}
