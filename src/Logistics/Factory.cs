using System.Collections.Generic;

namespace Logistics
{
    /// <summary>
    /// The carriers registered by platform (Mod_Logistics.Init registers them once).
    /// </summary>
    public class Factory
    {
        private readonly Dictionary<Platforms, ILogistics> DicLogistics = new Dictionary<Platforms, ILogistics>();

        /// <summary>
        /// Dictionary.Add throws ArgumentException for a platform that is already registered.
        /// </summary>
        public void Reg(Platforms platform, ILogistics logistics)
        {
            DicLogistics.Add(platform, logistics);
        }

        /// <summary>
        /// The carrier registered under platform; null when none is.
        /// </summary>
        public ILogistics Get(Platforms platform)
        {
            ILogistics logistics;
            return DicLogistics.TryGetValue(platform, out logistics) ? logistics : null;
        }
    }
}
