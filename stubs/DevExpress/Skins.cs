// Stands in for DevExpress Skins and UserSkins: skin switches and registered skin assemblies, kept as settings only.
using System.Collections.Generic;
using System.Reflection;

namespace DevExpress.Skins
{
    public partial class SkinManager
    {
        public static SkinManager Default { get; } = new SkinManager();
        public static bool FormSkinsEnabled { get; private set; }
        public static bool MdiFormSkinsEnabled { get; private set; }
        public static bool DpiAware { get; private set; }

        public static void EnableFormSkins() => FormSkinsEnabled = true;
        public static void EnableMdiFormSkins() => MdiFormSkinsEnabled = true;
        public static void SetDPIAware() => DpiAware = true;

        readonly List<Assembly> assemblies = new List<Assembly>();
        /// <summary>Assemblies registered as holding skins; WinForms paints no skins, so they are kept by name only.</summary>
        public IReadOnlyList<Assembly> SkinAssemblies => assemblies;
        public void RegisterAssembly(Assembly assembly) { if (!assemblies.Contains(assembly)) assemblies.Add(assembly); }
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static void Register() => DevExpress.Skins.SkinManager.Default.RegisterAssembly(typeof(BonusSkins).Assembly);
    }
}
