/*
 * Two enumerations name the predefined CMaps a PDF font can refer to: encoding CMaps and ToUnicode
 * CMaps. The members hold no logic. Their attributes carry all the data: PdfEnumName holds the
 * exact name text used in PDF files, PdfCharacterCollection names a character collection, and
 * ManifestResourceInfo gives an embedded zip resource plus the path of the entry inside it that
 * holds the CMap data. A name read from a document can thus be matched to a member, and the member
 * can then be followed to the archive entry to load. Both enumerations start with Unknown at zero
 * and end with None, and neither of those carries a resource.
 */
using System.Reflection;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
	/// <summary>
	/// Values are implicit and sequential from Unknown = 0, so GB_EUC_H is 1 and GB_EUC_V is 2, and
	/// inserting a member in the middle shifts the value of every later one. Most names come in H
	/// and V pairs, but 83pv-RKSJ-H, 90pv-RKSJ-H and KSCpc-EUC-H have no V partner.
	/// </summary>
	[Obfuscation]
	internal enum PdfPredefinedEncodingCMapName
	{
		/// <summary>
		/// Unknown is zero, which is the default value of any unassigned enum field, and its
		/// PdfEnumName is null so no PDF name is attached to it.
		/// </summary>
		[PdfEnumName(null)]
		Unknown = 0,

		/// <summary>
		/// In every entry the archive path is a collection folder, then "CMap/", then the same text
		/// as PdfEnumName. Hyphens in that text become underscores in the member name because a
		/// hyphen is not legal in a C# identifier, so keep all three in step when editing.
		/// </summary>
		[PdfEnumName("GB-EUC-H")]
		[PdfCharacterCollection("Adobe-GB1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GB-EUC-H")]
		GB_EUC_H,

		[PdfEnumName("GB-EUC-V")]
		[PdfCharacterCollection("Adobe-GB1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GB-EUC-V")]
		GB_EUC_V,

		[PdfEnumName("GBpc-EUC-H")]
		[PdfCharacterCollection("Adobe-GB1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBpc-EUC-H")]
		GBpc_EUC_H,

		/// <summary>
		/// PdfCharacterCollection takes either one value or four positional ones. In the four-value
		/// form the first slot is null in every entry here, and later slots never fall to a lower
		/// supplement number, as in UniGB-UCS2 with GB1-2, GB1-4, GB1-4.
		/// </summary>
		[PdfEnumName("GBpc-EUC-V")]
		[PdfCharacterCollection(null, "Adobe-GB1-0", "Adobe-GB1-0", "Adobe-GB1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBpc-EUC-V")]
		GBpc_EUC_V,

		[PdfEnumName("GBK-EUC-H")]
		[PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-2", "Adobe-GB1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK-EUC-H")]
		GBK_EUC_H,

		[PdfEnumName("GBK-EUC-V")]
		[PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-2", "Adobe-GB1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK-EUC-V")]
		GBK_EUC_V,

		/// <summary>
		/// A leading run of nulls leaves the first slots with no collection, as with two nulls in
		/// GBKp-EUC-H and three in UniGB-UTF16-H.
		/// </summary>
		[PdfEnumName("GBKp-EUC-H")]
		[PdfCharacterCollection(null, null, "Adobe-GB1-2", "Adobe-GB1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBKp-EUC-H")]
		GBKp_EUC_H,

		[PdfEnumName("GBKp-EUC-V")]
		[PdfCharacterCollection(null, null, "Adobe-GB1-2", "Adobe-GB1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBKp-EUC-V")]
		GBKp_EUC_V,

		[PdfEnumName("GBK2K-H")]
		[PdfCharacterCollection(null, null, "Adobe-GB1-4", "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK2K-H")]
		GBK2K_H,

		[PdfEnumName("GBK2K-V")]
		[PdfCharacterCollection(null, null, "Adobe-GB1-4", "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK2K-V")]
		GBK2K_V,

		[PdfEnumName("UniGB-UCS2-H")]
		[PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-4", "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UCS2-H")]
		UniGB_UCS2_H,

		[PdfEnumName("UniGB-UCS2-V")]
		[PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-4", "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UCS2-V")]
		UniGB_UCS2_V,

		[PdfEnumName("UniGB-UTF16-H")]
		[PdfCharacterCollection(null, null, null, "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UTF16-H")]
		UniGB_UTF16_H,

		[PdfEnumName("UniGB-UTF16-V")]
		[PdfCharacterCollection(null, null, null, "Adobe-GB1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UTF16-V")]
		UniGB_UTF16_V,

		/// <summary>
		/// The archive folder for this group names supplement 7, while the collection attributes
		/// name supplements 0 to 4. The folder and the collection are separate fields and are not
		/// kept equal.
		/// </summary>
		[PdfEnumName("B5pc-H")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/B5pc-H")]
		B5pc_H,

		[PdfEnumName("B5pc-V")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/B5pc-V")]
		B5pc_V,

		[PdfEnumName("HKscs-B5-H")]
		[PdfCharacterCollection(null, null, "Adobe-CNS1-3", "Adobe-CNS1-3")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/HKscs-B5-H")]
		HKscs_B5_H,

		[PdfEnumName("HKscs-B5-V")]
		[PdfCharacterCollection(null, null, "Adobe-CNS1-3", "Adobe-CNS1-3")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/HKscs-B5-V")]
		HKscs_B5_V,

		[PdfEnumName("ETen-B5-H")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETen-B5-H")]
		ETen_B5_H,

		[PdfEnumName("ETen-B5-V")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETen-B5-V")]
		ETen_B5_V,

		[PdfEnumName("ETenms-B5-H")]
		[PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-0", "Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETenms-B5-H")]
		ETenms_B5_H,

		[PdfEnumName("ETenms-B5-V")]
		[PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-0", "Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETenms-B5-V")]
		ETenms_B5_V,

		[PdfEnumName("CNS-EUC-H")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/CNS-EUC-H")]
		CNS_EUC_H,

		[PdfEnumName("CNS-EUC-V")]
		[PdfCharacterCollection("Adobe-CNS1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/CNS-EUC-V")]
		CNS_EUC_V,

		[PdfEnumName("UniCNS-UCS2-H")]
		[PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-3", "Adobe-CNS1-3")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UCS2-H")]
		UniCNS_UCS2_H,

		[PdfEnumName("UniCNS-UCS2-V")]
		[PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-3", "Adobe-CNS1-3")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UCS2-V")]
		UniCNS_UCS2_V,

		[PdfEnumName("UniCNS-UTF16-H")]
		[PdfCharacterCollection(null, null, null, "Adobe-CNS1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UTF16-H")]
		UniCNS_UTF16_H,

		[PdfEnumName("UniCNS-UTF16-V")]
		[PdfCharacterCollection(null, null, null, "Adobe-CNS1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UTF16-V")]
		UniCNS_UTF16_V,

		/// <summary>
		/// A C# identifier cannot start with a digit, so names such as 83pv-RKSJ-H get a leading
		/// underscore in the member name, while PdfEnumName keeps the text unchanged.
		/// </summary>
		[PdfEnumName("83pv-RKSJ-H")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/83pv-RKSJ-H")]
		_83pv_RKSJ_H,

		[PdfEnumName("90ms-RKSJ-H")]
		[PdfCharacterCollection("Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90ms-RKSJ-H")]
		_90ms_RKSJ_H,

		[PdfEnumName("90ms-RKSJ-V")]
		[PdfCharacterCollection("Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90ms-RKSJ-V")]
		_90ms_RKSJ_V,

		[PdfEnumName("90msp-RKSJ-H")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-2", "Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90msp-RKSJ-H")]
		_90msp_RKSJ_H,

		[PdfEnumName("90msp-RKSJ-V")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-2", "Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90msp-RKSJ-V")]
		_90msp_RKSJ_V,

		[PdfEnumName("90pv-RKSJ-H")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90pv-RKSJ-H")]
		_90pv_RKSJ_H,

		[PdfEnumName("Add-RKSJ-H")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Add-RKSJ-H")]
		Add_RKSJ_H,

		[PdfEnumName("Add-RKSJ-V")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Add-RKSJ-V")]
		Add_RKSJ_V,

		[PdfEnumName("EUC-H")]
		[PdfCharacterCollection(null, "Adobe-Japan1-1", "Adobe-Japan1-1", "Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/EUC-H")]
		EUC_H,

		[PdfEnumName("EUC-V")]
		[PdfCharacterCollection(null, "Adobe-Japan1-1", "Adobe-Japan1-1", "Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/EUC-V")]
		EUC_V,

		[PdfEnumName("Ext-RKSJ-H")]
		[PdfCharacterCollection("Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Ext-RKSJ-H")]
		Ext_RKSJ_H,

		[PdfEnumName("Ext-RKSJ-V")]
		[PdfCharacterCollection("Adobe-Japan1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Ext-RKSJ-V")]
		Ext_RKSJ_V,

		/// <summary>
		/// The member names H and V equal their PDF names exactly and point to the entries "H" and
		/// "V" directly under the Japan1 CMap folder.
		/// </summary>
		[PdfEnumName("H")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/H")]
		H,

		[PdfEnumName("V")]
		[PdfCharacterCollection("Adobe-Japan1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/V")]
		V,

		[PdfEnumName("UniJIS-UCS2-H")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-H")]
		UniJIS_UCS2_H,

		[PdfEnumName("UniJIS-UCS2-V")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-V")]
		UniJIS_UCS2_V,

		[PdfEnumName("UniJIS-UCS2-HW-H")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-HW-H")]
		UniJIS_UCS2_HW_H,

		[PdfEnumName("UniJIS-UCS2-HW-V")]
		[PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-HW-V")]
		UniJIS_UCS2_HW_V,

		/// <summary>
		/// The UniGB-UTF16 and UniCNS-UTF16 entries use the four-slot form with three nulls, while
		/// the UniJIS and UniKS UTF16 entries use the one-value form.
		/// </summary>
		[PdfEnumName("UniJIS-UTF16-H")]
		[PdfCharacterCollection("Adobe-Japan1-5")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UTF16-H")]
		UniJIS_UTF16_H,

		[PdfEnumName("UniJIS-UTF16-V")]
		[PdfCharacterCollection("Adobe-Japan1-5")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UTF16-V")]
		UniJIS_UTF16_V,

		/// <summary>
		/// The Korea1 entries sit under an archive folder naming supplement 2, while their
		/// collections name supplements 0 to 2.
		/// </summary>
		[PdfEnumName("KSC-EUC-H")]
		[PdfCharacterCollection("Adobe-Korea1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSC-EUC-H")]
		KSC_EUC_H,

		[PdfEnumName("KSC-EUC-V")]
		[PdfCharacterCollection("Adobe-Korea1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSC-EUC-V")]
		KSC_EUC_V,

		[PdfEnumName("KSCms-UHC-H")]
		[PdfCharacterCollection("Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-H")]
		KSCms_UHC_H,

		[PdfEnumName("KSCms-UHC-V")]
		[PdfCharacterCollection("Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-V")]
		KSCms_UHC_V,

		[PdfEnumName("KSCms-UHC-HW-H")]
		[PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-HW-H")]
		KSCms_UHC_HW_H,

		[PdfEnumName("KSCms-UHC-HW-V")]
		[PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-HW-V")]
		KSCms_UHC_HW_V,

		[PdfEnumName("KSCpc-EUC-H")]
		[PdfCharacterCollection("Adobe-Korea1-0")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCpc-EUC-H")]
		KSCpc_EUC_H,

		[PdfEnumName("UniKS-UCS2-H")]
		[PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UCS2-H")]
		UniKS_UCS2_H,

		[PdfEnumName("UniKS-UCS2-V")]
		[PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UCS2-V")]
		UniKS_UCS2_V,

		[PdfEnumName("UniKS-UTF16-H")]
		[PdfCharacterCollection("Adobe-Korea1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UTF16-H")]
		UniKS_UTF16_H,

		[PdfEnumName("UniKS-UTF16-V")]
		[PdfCharacterCollection("Adobe-Korea1-2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UTF16-V")]
		UniKS_UTF16_V,

		/// <summary>
		/// Identity_H and Identity_V have no ManifestResourceInfo, so unlike every entry above they
		/// name no archive entry to load. Their collection is Identity-0.
		/// </summary>
		[PdfEnumName("Identity-H")]
		[PdfCharacterCollection("Adobe-Identity-0")]
		Identity_H,

		[PdfEnumName("Identity-V")]
		[PdfCharacterCollection("Adobe-Identity-0")]
		Identity_V,
		/// <summary>
		/// None, IdentityV and IdentityH carry no attributes at all, so they hold no PDF name,
		/// collection or resource. They are distinct values from the members above: Identity_H is
		/// 60, while IdentityH, the last member, is 64.
		/// </summary>
		None,
		IdentityV,
		IdentityH,
	}

	/// <summary>
	/// There is one member for each of the GB1, CNS1, Japan1 and Korea1 collections, numbered 1 to
	/// 4 after Unknown. Each points into a different archive from the encoding CMaps, under a
	/// "pdf2unicode/" folder whose entry name again equals the PdfEnumName text. No member here
	/// carries a PdfCharacterCollection.
	/// </summary>
	[Obfuscation]
	internal enum PdfPredefinedToUnicodeCMapName
	{
		[PdfEnumName(null)]
		Unknown = 0,

		[PdfEnumName("Adobe-GB1-UCS2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-GB1-UCS2")]
		Adobe_GB1_UCS2,

		[PdfEnumName("Adobe-CNS1-UCS2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-CNS1-UCS2")]
		Adobe_CNS1_UCS2,

		[PdfEnumName("Adobe-Japan1-UCS2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-Japan1-UCS2")]
		Adobe_Japan1_UCS2,

		[PdfEnumName("Adobe-Korea1-UCS2")]
		[ManifestResourceInfo("RalsaLin.Pdf.Resources.mapping-resources-pdf-master.zip", "pdf2unicode/Adobe-Korea1-UCS2")]
		Adobe_Korea1_UCS2,
		/// <summary>
		/// None is 5 and carries no attributes, so it has no PDF name and no resource.
		/// </summary>
		None,
	}
}
