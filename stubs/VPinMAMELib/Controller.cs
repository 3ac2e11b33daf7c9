// Stands in for the pinball emulator's COM server: same assembly name and public types as the interop
// library, with a managed controller that keeps the game name, the running state and the switches,
// and a game whose details come from romlist.txt beside this assembly.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;

namespace VPinMAMELib
{
    public interface IController
    {
        void Run(long hParentWnd = 0, int nMinVersion = 99);
        void Stop();
    }

    public interface Controller : IController, _IControllerEvents_Event { }

    public class ControllerClass : IController, Controller, _IControllerEvents_Event
    {
        private readonly Dictionary<int, bool> switches = new Dictionary<int, bool>();
        private volatile bool running;

        public string GameName { get; set; }

        public bool Running { get { return running; } }

        public Game Game { get { return new GameClass(GameName); } }

        [IndexerName("Switch")]
        public bool this[int nSwitchNo]
        {
            get { lock (switches) { bool on; return switches.TryGetValue(nSwitchNo, out on) && on; } }
            set { lock (switches) { switches[nSwitchNo] = value; } }
        }

        public virtual void Run(long hParentWnd = 0, int nMinVersion = 99)
        {
            lock (switches) { switches.Clear(); }
            running = true;
        }

        public virtual void Stop()
        {
            running = false;
        }
    }

    public interface IGame { }

    public interface Game : IGame { }

    public class GameClass : IGame, Game
    {
        public string Description { get; private set; }
        public string Manufacturer { get; private set; }
        public string Year { get; private set; }

        // Looks the ROM up in romlist.txt (rom|description|manufacturer|year, '#' starts a comment
        // line); an unknown ROM or a missing list leaves every field empty.
        internal GameClass(string rom)
        {
            Description = Manufacturer = Year = "";
            string list = Path.Combine(Path.GetDirectoryName(typeof(GameClass).Assembly.Location), "romlist.txt");
            if (rom == null || !File.Exists(list)) return;
            foreach (string line in File.ReadAllLines(list))
            {
                string[] f = line.Split('|');
                if (f.Length == 4 && !line.StartsWith("#") && string.Equals(f[0].Trim(), rom, StringComparison.OrdinalIgnoreCase))
                {
                    Description = f[1].Trim();
                    Manufacturer = f[2].Trim();
                    Year = f[3].Trim();
                    return;
                }
            }
        }
    }

    // The rest of the interop library's public types, which the project's code does not call.
    public interface _IControllerEvents { }
    public interface _IControllerEvents_Event { }
    public delegate void _IControllerEvents_OnSolenoidEventHandler(int solenoidNumber, int isActive);
    public delegate void _IControllerEvents_OnStateChangeEventHandler(int state);
    public sealed class _IControllerEvents_SinkHelper : _IControllerEvents { internal _IControllerEvents_SinkHelper() { } }
    public interface IGames { }
    public interface Games : IGames { }
    public class GamesClass : IGames, Games { }
    public interface IControllerSettings { }
    public interface ControllerSettings : IControllerSettings { }
    public class ControllerSettingsClass : IControllerSettings, ControllerSettings { }
    public interface IGameSettings { }
    public interface GameSettings : IGameSettings { }
    public class GameSettingsClass : IGameSettings, GameSettings { }
    public interface IEnumGames { }
    public interface EnumGames : IEnumGames { }
    public class EnumGamesClass : IEnumGames, EnumGames { }
    public interface IEnumRoms { }
    public interface EnumRoms : IEnumRoms { }
    public class EnumRomsClass : IEnumRoms, EnumRoms { }
    public interface IEnumWSHDlgCtrls { }
    public interface EnumWSHDlgCtrls : IEnumWSHDlgCtrls { }
    public class EnumWSHDlgCtrlsClass : IEnumWSHDlgCtrls, EnumWSHDlgCtrls { }
}
