/*
 * Records feature usage under the feature_usage event type and wires menu items to that tracking.
 * Every method body is empty, so no event is logged and no Click handler is attached.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Serilog;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_FeatureTracking
    {
        public const string EventTypeUsage = "feature_usage";

        public static void LogFeatureUsage(string featureArea, string subFeatureArea)
        {
        }

        public static void LogFeatureUsage(string featureArea, string subFeatureArea, IDictionary<string, string> proprietes)
        {
        }

        public static void WireMenuUsageTracking(ToolStripItemCollection items, string featureArea)
        {
        }

        /// <summary>
        /// Keyed by menu item, so each item can hold only one feature area; it starts empty, and
        /// the empty wiring methods never fill it.
        /// </summary>
        private static readonly Dictionary<ToolStripItem, string> _wiredItems = new Dictionary<ToolStripItem, string>();

        private static void WireMenuUsageTrackingCore(ToolStripItemCollection items, string featureArea)
        {
        }

        private static void Menu_Usage_Click(object sender, EventArgs e)
        {
        }
    }
}
