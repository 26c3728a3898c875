/*
 * Gives the document model access, through reflection, to a spreadsheet library already loaded in
 * the app domain, for reading and writing workbook files and for reading, writing, creating,
 * converting, cloning and attaching charts. IsLoaded performs the lookup and fills the cached
 * MethodInfo fields, so it has to return true before any other method is called; the others invoke
 * those fields directly. Until a suitable assembly is found, every IsLoaded call searches again;
 * after that the lookup is skipped. Library objects pass through as object, and enum values are
 * passed as ints.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Office.Document
{
	internal static class SpreadsheetUtility
	{
		/// <summary>
		/// Null until a suitable assembly is found; the MethodInfo fields are filled in the same
		/// step, right after it is set.
		/// </summary>
		private static Assembly assembly;

		private static MethodInfo fileReadMethod;
		private static MethodInfo fileWriteMethod;
		private static MethodInfo chartReadMethod;
		private static MethodInfo chartWriteMethod;
		private static MethodInfo chartConvertMethod;
		private static MethodInfo createChartMethod;
		private static MethodInfo attachChartMethod;
		private static MethodInfo detachChartMethod;
		private static MethodInfo cloneChartMethod;
		private static MethodInfo getChartTypeMethod;
		private static MethodInfo generateFileFromChartCachedDataMethod;


		public static bool IsLoaded
		{
			get
			{
				return LoadAssemblyMembers();
			}
		}
		private static bool LoadAssemblyMembers()
		{
			if (assembly == null)
			{
				// Only assemblies already loaded are searched, and reflection-only loads are
				// excluded, so nothing is loaded from disk here.
				assembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a =>
					{
						if (!a.FullName.StartsWith("GemBox.Spreadsheet") || a.ReflectionOnly)
							return false;
						AssemblyName name = ReflectionHelper.GetNameSafe(a);
						if (name.Version.Major < 45)
							return false;
						if (name.Version.Major == 45 && name.Version.Revision < 1061)
							return false;
						return true;
					});
				if (assembly == null)
					return false;

				// Each helper method is looked up by name only, once, and reused for every later
				// call.
				Type helperType = assembly.GetType("GemBox.Spreadsheet.Charts.ChartHelper");
				fileReadMethod = helperType.GetMethod("ReadFile");
				fileWriteMethod = helperType.GetMethod("WriteFile");
				chartReadMethod = helperType.GetMethod("ReadChart");
				chartWriteMethod = helperType.GetMethod("WriteChart");
				chartConvertMethod = helperType.GetMethod("ConvertChart");
				createChartMethod = helperType.GetMethod("CreateChart");
				attachChartMethod = helperType.GetMethod("AttachChart");
				detachChartMethod = helperType.GetMethod("DetachChart");
				cloneChartMethod = helperType.GetMethod("CloneChart");
				getChartTypeMethod = helperType.GetMethod("GetChartType");
				generateFileFromChartCachedDataMethod = helperType.GetMethod("GenerateFileFromChartCachedData");
			}

			return true;
		}

		public static object ReadFile(Stream stream)
		{
			return fileReadMethod.Invoke(null, new object[] { stream, null });
		}

		public static void WriteFile(object excelFile, Stream stream)
		{
			fileWriteMethod.Invoke(null, new object[] { excelFile, stream });
		}

		public static object ReadChart(Stream stream, bool preserveUnsupportedFeatures, ICollection<string> relationshipIds, bool generateFileFromChart, out object generatedExcelFile, out object chartCachedData)
		{
			// The last two slots stand in for the out parameters; Invoke writes the out values
			// back into this array.
			object[] parameters = new object[] { stream, preserveUnsupportedFeatures, relationshipIds, generateFileFromChart, null, null };
			object chart = chartReadMethod.Invoke(null, parameters);

			// Read after the call, because the values only exist in the array once Invoke has
			// returned.
			generatedExcelFile = parameters[4];
			chartCachedData = parameters[5];
			return chart;
		}

		public static object GenerateFileFromChartCachedData(object cachedData, object chart)
		{
			return generateFileFromChartCachedDataMethod.Invoke(null, new object[] { cachedData, chart, false });
		}

		public static object WriteChart(object excelChart, string externalDataId, Stream stream)
		{
			return chartWriteMethod.Invoke(null, new object[] { excelChart, externalDataId, stream });
		}

		public static MemoryStream ConvertChart(Chart chart)
		{
			// Passes the chart's underlying spreadsheet object together with its layout width and
			// height, and casts the returned object to MemoryStream.
			return (MemoryStream)chartConvertMethod.Invoke(null, new object[] { chart.ExcelChart, chart.Layout.Size.Width, chart.Layout.Size.Height });
		}

		public static object CreateChart(ChartType chartType, ChartGrouping? chartGrouping)
		{
			// Enums are passed as ints, and a missing grouping is encoded as -1.
			return createChartMethod.Invoke(null, new object[] { (int)chartType, chartGrouping.HasValue ? (int)chartGrouping : -1 });
		}

		public static void AttachChart(object excelChart, object excelFile)
		{
			attachChartMethod.Invoke(null, new object[] { excelChart, excelFile });
		}

		public static object DetachChart(object excelChart)
		{
			return detachChartMethod.Invoke(null, new object[] { excelChart });
		}

		public static object CloneChart(object excelChart)
		{
			return cloneChartMethod.Invoke(null, new object[] { excelChart });
		}

		public static ChartType GetChartType(object excelChart)
		{
			// new[] is inferred as object[] here because excelChart is typed object.
			return (ChartType)getChartTypeMethod.Invoke(null, new[] { excelChart });
		}
	}
}
