/*
 * Reaches spreadsheet and chart operations through reflection on an assembly already loaded into
 * the current application domain, so this code needs no compile-time reference to it.
 * LoadAssemblyMembers finds that assembly once, takes one helper type from it and caches a
 * MethodInfo per operation in static fields. Each wrapper method calls Invoke with a null target,
 * so the helper methods are static, passing its arguments as an object array and casting the
 * result where needed. Callers check IsLoaded before using any wrapper, because the cached method
 * fields stay null until a matching assembly has been found.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Document {
    static class SpreadsheetUtility {
        static Assembly assembly;

        static MethodInfo fileReadMethod;
        static MethodInfo fileWriteMethod;

        static MethodInfo chartReadMethod;
        static MethodInfo chartWriteMethod;
        static MethodInfo chartConvertMethod;

        static MethodInfo createChartMethod;
        static MethodInfo attachChartMethod;
        static MethodInfo detachChartMethod;
        static MethodInfo cloneChartMethod;

        static MethodInfo getChartTypeMethod;

        static MethodInfo generateFileFromChartCachedDataMethod;

        public static bool IsLoaded {
            get {
                // Each read retries the lookup until an assembly is found; after that it returns
                // true without searching again.
                return LoadAssemblyMembers();
            }
        }

        private static bool LoadAssemblyMembers() {
            if (assembly == null) {
                // Takes the first loaded assembly that has the expected name prefix, is not loaded
                // for reflection only and meets the minimum version.
                assembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(
                    (a) => {
                        if (!a.FullName.StartsWith("RalsaLin.Spreadsheet"))
                            return false;
                        if (a.ReflectionOnly)
                            return false;
                        AssemblyName assemblyName = ReflectionHelper.GetNameSafe(a);
                        // Versions below major 45 are rejected, and within major 45 the revision
                        // must be at least 1061: 45.0.0.1060 fails, 45.0.0.1061 passes, and any
                        // 46.x passes whatever its revision.
                        if (assemblyName.Version.Major < 45)
                            return false;
                        if (assemblyName.Version.Major == 45 && assemblyName.Version.Revision < 1061)
                            return false;
                        return true;
                    });
                // Nothing is cached when no assembly matches, so a later call searches the loaded
                // assemblies again.
                if (assembly == null)
                    return false;

                // All operations come from this one type, looked up by name in the found assembly.
                Type spreadsheetUtilityType = assembly.GetType("RalsaLin.Spreadsheet.Charts.ChartHelper");

                fileReadMethod = spreadsheetUtilityType.GetMethod("ReadFile");
                fileWriteMethod = spreadsheetUtilityType.GetMethod("WriteFile");

                chartReadMethod = spreadsheetUtilityType.GetMethod("ReadChart");
                chartWriteMethod = spreadsheetUtilityType.GetMethod("WriteChart");
                chartConvertMethod = spreadsheetUtilityType.GetMethod("ConvertChart");

                createChartMethod = spreadsheetUtilityType.GetMethod("CreateChart");
                attachChartMethod = spreadsheetUtilityType.GetMethod("AttachChart");
                detachChartMethod = spreadsheetUtilityType.GetMethod("DetachChart");
                cloneChartMethod = spreadsheetUtilityType.GetMethod("CloneChart");

                getChartTypeMethod = spreadsheetUtilityType.GetMethod("GetChartType");

                generateFileFromChartCachedDataMethod = spreadsheetUtilityType.GetMethod("GenerateFileFromChartCachedData");
            }

            return true;
        }

        public static object ReadFile(Stream stream) {
            // The helper takes a second argument, passed here as null.
            return fileReadMethod.Invoke(null, new object[] { stream, null });
        }

        public static void WriteFile(object excelFile, Stream stream) {
            fileWriteMethod.Invoke(null, new object[] { excelFile, stream });
        }

        public static object ReadChart(Stream stream, bool preserveUnsupportedFeatures, ICollection<string> relationshipIds, bool generateFileFromChart, out object generatedExcelFile, out object chartCachedData) {
            // The last two slots are placeholders for out parameters; Invoke writes the out values
            // back into this array, which is why they are read from indexes 4 and 5 after the
            // call.
            object[] parameters = new object[] { stream, preserveUnsupportedFeatures, relationshipIds, generateFileFromChart, null, null };
            object result = chartReadMethod.Invoke(null, parameters);
            generatedExcelFile = parameters[4];
            chartCachedData = parameters[5];
            return result;
        }

        public static object GenerateFileFromChartCachedData(object cachedData, object chart) {
            // The preserve-unsupported-features flag is always passed as false here.
            return generateFileFromChartCachedDataMethod.Invoke(null, new object[] { cachedData, chart, /*preserveUnsupportedFeatures*/ false });
        }

        public static object WriteChart(object excelChart, string externalDataId, Stream stream) {
            return chartWriteMethod.Invoke(null, new object[] { excelChart, externalDataId, stream });
        }

        public static MemoryStream ConvertChart(Chart chart) {
            // Passes the chart's wrapped ExcelChart with its layout width and height, and casts
            // the returned object to MemoryStream.
            return (MemoryStream)chartConvertMethod.Invoke(null, new object[] { chart.ExcelChart, chart.Layout.Size.Width, chart.Layout.Size.Height });
        }

        public static object CreateChart(ChartType chartType, ChartGrouping? chartGrouping) {
            // Enum values are passed as ints, and a missing grouping is encoded as -1.
            return createChartMethod.Invoke(null, new object[] { (int)chartType, chartGrouping.HasValue ? (int)chartGrouping.Value : -1 });
        }

        public static void AttachChart(object excelChart, object excelFile) {
            attachChartMethod.Invoke(null, new object[] { excelChart, excelFile });
        }

        public static object DetachChart(object excelChart) {
            return detachChartMethod.Invoke(null, new object[] { excelChart });
        }

        public static object CloneChart(object excelChart) {
            return cloneChartMethod.Invoke(null, new object[] { excelChart });
        }

        public static ChartType GetChartType(object excelChart) {
            // The boxed result is cast straight to ChartType.
            return (ChartType)getChartTypeMethod.Invoke(null, new object[] { excelChart });
        }
    }
}
