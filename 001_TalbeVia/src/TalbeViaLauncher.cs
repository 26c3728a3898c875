using System;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using Microsoft.Extensions.DependencyInjection;
using TalbeVia.Configuration;

namespace TalbeVia;

/// <summary>
/// The small "LiciA" button window shown at start; a click opens or hides the chat (MainWindow,
/// which it owns). It also holds the hidden window of class "TFMainForm" titled "LiciA" that the
/// main program finds and sends its WM_COPYDATA messages to (LiciaSender):
/// command 1 "-s{display},{instant},{autoSendVoice},{context},{licence}" carries the settings,
/// command 1 "[REDAC]zone:{zone}|texte:{text}[REDAC]" a text to work on, command 2 "[AIDE]" asks for help.
/// </summary>
public class TalbeViaLauncher : Window
{
    private const int WM_COPYDATA = 0x4A;
    private const long CommandeAide = 2;
    private static readonly Regex RedacPayload = new(@"^\[REDAC\]zone:(.*?)\|texte:(.*)\[REDAC\]$", RegexOptions.Singleline);

    private delegate IntPtr WndProc(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    private struct WNDCLASS
    {
        public uint style;
        public WndProc lpfnWndProc;
        public int cbClsExtra, cbWndExtra;
        public IntPtr hInstance, hIcon, hCursor, hbrBackground;
        public string? lpszMenuName, lpszClassName;
    }

    [DllImport("user32.dll", CharSet = CharSet.Unicode)]
    private static extern ushort RegisterClassW(ref WNDCLASS wndClass);

    [DllImport("user32.dll", CharSet = CharSet.Unicode)]
    private static extern IntPtr CreateWindowExW(int exStyle, string className, string windowName, int style,
        int x, int y, int width, int height, IntPtr parent, IntPtr menu, IntPtr instance, IntPtr param);

    [DllImport("user32.dll")]
    private static extern IntPtr DefWindowProcW(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

    /// <summary>
    /// Kept in a field so the collector does not free the procedure the receiver window calls.
    /// </summary>
    private readonly WndProc _receiverProc;

    public TalbeViaLauncher()
    {
        Title = "LiciA";
        Width = Height = 64;
        WindowStyle = WindowStyle.None;
        ResizeMode = ResizeMode.NoResize;
        Topmost = true;
        ShowInTaskbar = false;
        var button = new Button { Content = "LiciA" };
        button.Click += OpenChat;
        Content = button;

        _receiverProc = Receive;
        var wndClass = new WNDCLASS { lpfnWndProc = _receiverProc, lpszClassName = "TFMainForm" };
        RegisterClassW(ref wndClass);
        CreateWindowExW(0, "TFMainForm", "LiciA", 0, 0, 0, 0, 0, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero);
    }

    private static MainWindow Chat => App.ServiceProvider.GetRequiredService<MainWindow>();

    public void OpenChat(object sender, RoutedEventArgs e)
    {
        MainWindow chat = Chat;
        if (chat.IsVisible)
        {
            chat.Hide();
            return;
        }

        chat.Owner ??= this;
        chat.Show();
        chat.Activate();
        chat.FocusInput();
    }

    public void OuvrirModeAide()
    {
        Chat.StartHelpDiscussion();
        if (!Chat.IsVisible) OpenChat(this, new RoutedEventArgs());
    }

    private IntPtr Receive(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam)
    {
        if (msg != WM_COPYDATA) return DefWindowProcW(hWnd, msg, wParam, lParam);

        var data = Marshal.PtrToStructure<COPYDATASTRUCT>(lParam);
        // cbData counts the closing null character.
        string payload = Marshal.PtrToStringUni(data.lpData, Math.Max(0, data.cbData / 2 - 1)) ?? string.Empty;
        Dispatcher.BeginInvoke(() => Handle((long)data.dwData, payload));
        return (IntPtr)1;
    }

    private void Handle(long commande, string payload)
    {
        if (commande == CommandeAide)
        {
            OuvrirModeAide();
            return;
        }

        if (payload.StartsWith("-s", StringComparison.Ordinal))
        {
            Chat.ApplyNorrorioSettings(ParseSettings(payload[2..]));
            return;
        }

        Match redac = RedacPayload.Match(payload);
        if (redac.Success)
            Chat.ShowRedacDiscussion(redac.Groups[2].Value, redac.Groups[1].Value);
        else
            Chat.ShowExternalUserMessage(payload);
        if (!Chat.IsVisible) OpenChat(this, new RoutedEventArgs());
    }

    /// <summary>
    /// The three flags come first and the licence last; the context is all that stands between,
    /// commas included.
    /// </summary>
    private static LiciaSettings ParseSettings(string fields)
    {
        string[] flags = fields.Split(',', 4);
        string rest = flags.Length > 3 ? flags[3] : string.Empty;
        int lastComma = rest.LastIndexOf(',');
        return new LiciaSettings
        {
            DisplayLiciA = flags[0] == "1", HasDisplayLiciA = true,
            InstantResponse = flags.Length > 1 && flags[1] == "1", HasInstantResponse = true,
            AutoSendVoice = flags.Length > 2 && flags[2] == "1", HasAutoSendVoice = true,
            ContextPerso = lastComma < 0 ? rest : rest[..lastComma], HasContextPerso = true,
            Licence = lastComma < 0 ? string.Empty : rest[(lastComma + 1)..], HasLicence = true
        };
    }
}
