using System.Reflection;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    /// Provides serialized PDF names for <see cref="PdfPredefinedEncodingCMapName"/> enum values.
    /// </summary>
    [Obfuscation(Feature = "Base64EncodedTypeNames", Exclude = true)]
    internal enum PdfPredefinedEncodingCMapName
    {
        /// <summary>
        /// Unknown CMap name.
        /// </summary>
        [PdfEnumName(null)]
        Unknown,

        /// <summary>
        /// GB_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-GB1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GB-EUC-H")]
        [PdfEnumName("GB-EUC-H")]
        GB_EUC_H,

        /// <summary>
        /// GB_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-GB1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GB-EUC-V")]
        [PdfEnumName("GB-EUC-V")]
        GB_EUC_V,

        /// <summary>
        /// GBpc_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-GB1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBpc-EUC-H")]
        [PdfEnumName("GBpc-EUC-H")]
        GBpc_EUC_H,

        /// <summary>
        /// GBpc_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-GB1-0", "Adobe-GB1-0", "Adobe-GB1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBpc-EUC-V")]
        [PdfEnumName("GBpc-EUC-V")]
        GBpc_EUC_V,

        /// <summary>
        /// GBK_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-2", "Adobe-GB1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK-EUC-H")]
        [PdfEnumName("GBK-EUC-H")]
        GBK_EUC_H,

        /// <summary>
        /// GBK_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-2", "Adobe-GB1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK-EUC-V")]
        [PdfEnumName("GBK-EUC-V")]
        GBK_EUC_V,

        /// <summary>
        /// GBKp_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-GB1-2", "Adobe-GB1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBKp-EUC-H")]
        [PdfEnumName("GBKp-EUC-H")]
        GBKp_EUC_H,

        /// <summary>
        /// GBKp_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-GB1-2", "Adobe-GB1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBKp-EUC-V")]
        [PdfEnumName("GBKp-EUC-V")]
        GBKp_EUC_V,

        /// <summary>
        /// GBK2K_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-GB1-4", "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK2K-H")]
        [PdfEnumName("GBK2K-H")]
        GBK2K_H,

        /// <summary>
        /// GBK2K_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-GB1-4", "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/GBK2K-V")]
        [PdfEnumName("GBK2K-V")]
        GBK2K_V,

        /// <summary>
        /// UniGB_UCS2_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-4", "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UCS2-H")]
        [PdfEnumName("UniGB-UCS2-H")]
        UniGB_UCS2_H,

        /// <summary>
        /// UniGB_UCS2_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-GB1-2", "Adobe-GB1-4", "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UCS2-V")]
        [PdfEnumName("UniGB-UCS2-V")]
        UniGB_UCS2_V,

        /// <summary>
        /// UniGB_UTF16_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, null, "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UTF16-H")]
        [PdfEnumName("UniGB-UTF16-H")]
        UniGB_UTF16_H,

        /// <summary>
        /// UniGB_UTF16_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, null, "Adobe-GB1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-GB1-5/CMap/UniGB-UTF16-V")]
        [PdfEnumName("UniGB-UTF16-V")]
        UniGB_UTF16_V,

        /// <summary>
        /// B5pc_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/B5pc-H")]
        [PdfEnumName("B5pc-H")]
        B5pc_H,

        /// <summary>
        /// B5pc_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/B5pc-V")]
        [PdfEnumName("B5pc-V")]
        B5pc_V,

        /// <summary>
        /// HKscs_B5_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-CNS1-3", "Adobe-CNS1-3")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/HKscs-B5-H")]
        [PdfEnumName("HKscs-B5-H")]
        HKscs_B5_H,

        /// <summary>
        /// HKscs_B5_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, "Adobe-CNS1-3", "Adobe-CNS1-3")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/HKscs-B5-V")]
        [PdfEnumName("HKscs-B5-V")]
        HKscs_B5_V,

        /// <summary>
        /// ETen_B5_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETen-B5-H")]
        [PdfEnumName("ETen-B5-H")]
        ETen_B5_H,

        /// <summary>
        /// ETen_B5_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETen-B5-V")]
        [PdfEnumName("ETen-B5-V")]
        ETen_B5_V,

        /// <summary>
        /// ETenms_B5_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-0", "Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETenms-B5-H")]
        [PdfEnumName("ETenms-B5-H")]
        ETenms_B5_H,

        /// <summary>
        /// ETenms_B5_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-0", "Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/ETenms-B5-V")]
        [PdfEnumName("ETenms-B5-V")]
        ETenms_B5_V,

        /// <summary>
        /// CNS_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/CNS-EUC-H")]
        [PdfEnumName("CNS-EUC-H")]
        CNS_EUC_H,

        /// <summary>
        /// CNS_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-CNS1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/CNS-EUC-V")]
        [PdfEnumName("CNS-EUC-V")]
        CNS_EUC_V,

        /// <summary>
        /// UniCNS_UCS2_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-3", "Adobe-CNS1-3")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UCS2-H")]
        [PdfEnumName("UniCNS-UCS2-H")]
        UniCNS_UCS2_H,

        /// <summary>
        /// UniCNS_UCS2_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-CNS1-0", "Adobe-CNS1-3", "Adobe-CNS1-3")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UCS2-V")]
        [PdfEnumName("UniCNS-UCS2-V")]
        UniCNS_UCS2_V,

        /// <summary>
        /// UniCNS_UTF16_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, null, "Adobe-CNS1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UTF16-H")]
        [PdfEnumName("UniCNS-UTF16-H")]
        UniCNS_UTF16_H,

        /// <summary>
        /// UniCNS_UTF16_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, null, null, "Adobe-CNS1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-CNS1-7/CMap/UniCNS-UTF16-V")]
        [PdfEnumName("UniCNS-UTF16-V")]
        UniCNS_UTF16_V,

        /// <summary>
        /// _83pv_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/83pv-RKSJ-H")]
        [PdfEnumName("83pv-RKSJ-H")]
        _83pv_RKSJ_H,

        /// <summary>
        /// _90ms_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90ms-RKSJ-H")]
        [PdfEnumName("90ms-RKSJ-H")]
        _90ms_RKSJ_H,

        /// <summary>
        /// _90ms_RKSJ_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90ms-RKSJ-V")]
        [PdfEnumName("90ms-RKSJ-V")]
        _90ms_RKSJ_V,

        /// <summary>
        /// _90msp_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-2", "Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90msp-RKSJ-H")]
        [PdfEnumName("90msp-RKSJ-H")]
        _90msp_RKSJ_H,

        /// <summary>
        /// _90msp_RKSJ_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-2", "Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90msp-RKSJ-V")]
        [PdfEnumName("90msp-RKSJ-V")]
        _90msp_RKSJ_V,

        /// <summary>
        /// _90pv_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/90pv-RKSJ-H")]
        [PdfEnumName("90pv-RKSJ-H")]
        _90pv_RKSJ_H,

        /// <summary>
        /// Add_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Add-RKSJ-H")]
        [PdfEnumName("Add-RKSJ-H")]
        Add_RKSJ_H,

        /// <summary>
        /// Add_RKSJ_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Add-RKSJ-V")]
        [PdfEnumName("Add-RKSJ-V")]
        Add_RKSJ_V,

        /// <summary>
        /// EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-1", "Adobe-Japan1-1", "Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/EUC-H")]
        [PdfEnumName("EUC-H")]
        EUC_H,

        /// <summary>
        /// EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-1", "Adobe-Japan1-1", "Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/EUC-V")]
        [PdfEnumName("EUC-V")]
        EUC_V,

        /// <summary>
        /// Ext_RKSJ_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Ext-RKSJ-H")]
        [PdfEnumName("Ext-RKSJ-H")]
        Ext_RKSJ_H,

        /// <summary>
        /// Ext_RKSJ_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/Ext-RKSJ-V")]
        [PdfEnumName("Ext-RKSJ-V")]
        Ext_RKSJ_V,

        /// <summary>
        /// H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/H")]
        [PdfEnumName("H")]
        H,

        /// <summary>
        /// V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/V")]
        [PdfEnumName("V")]
        V,

        /// <summary>
        /// UniJIS_UCS2_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-H")]
        [PdfEnumName("UniJIS-UCS2-H")]
        UniJIS_UCS2_H,

        /// <summary>
        /// UniJIS_UCS2_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-V")]
        [PdfEnumName("UniJIS-UCS2-V")]
        UniJIS_UCS2_V,

        /// <summary>
        /// UniJIS_UCS2_HW_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-HW-H")]
        [PdfEnumName("UniJIS-UCS2-HW-H")]
        UniJIS_UCS2_HW_H,

        /// <summary>
        /// UniJIS_UCS2_HW_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Japan1-2", "Adobe-Japan1-4", "Adobe-Japan1-4")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UCS2-HW-V")]
        [PdfEnumName("UniJIS-UCS2-HW-V")]
        UniJIS_UCS2_HW_V,

        /// <summary>
        /// UniJIS_UTF16_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-5")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UTF16-H")]
        [PdfEnumName("UniJIS-UTF16-H")]
        UniJIS_UTF16_H,

        /// <summary>
        /// UniJIS_UTF16_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Japan1-5")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Japan1-6/CMap/UniJIS-UTF16-V")]
        [PdfEnumName("UniJIS-UTF16-V")]
        UniJIS_UTF16_V,

        /// <summary>
        /// KSC_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSC-EUC-H")]
        [PdfEnumName("KSC-EUC-H")]
        KSC_EUC_H,

        /// <summary>
        /// KSC_EUC_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSC-EUC-V")]
        [PdfEnumName("KSC-EUC-V")]
        KSC_EUC_V,

        /// <summary>
        /// KSCms_UHC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-H")]
        [PdfEnumName("KSCms-UHC-H")]
        KSCms_UHC_H,

        /// <summary>
        /// KSCms_UHC_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-V")]
        [PdfEnumName("KSCms-UHC-V")]
        KSCms_UHC_V,

        /// <summary>
        /// KSCms_UHC_HW_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-HW-H")]
        [PdfEnumName("KSCms-UHC-HW-H")]
        KSCms_UHC_HW_H,

        /// <summary>
        /// KSCms_UHC_HW_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCms-UHC-HW-V")]
        [PdfEnumName("KSCms-UHC-HW-V")]
        KSCms_UHC_HW_V,

        /// <summary>
        /// KSCpc_EUC_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-0")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/KSCpc-EUC-H")]
        [PdfEnumName("KSCpc-EUC-H")]
        KSCpc_EUC_H,

        /// <summary>
        /// UniKS_UCS2_H CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UCS2-H")]
        [PdfEnumName("UniKS-UCS2-H")]
        UniKS_UCS2_H,

        /// <summary>
        /// UniKS_UCS2_V CMap name.
        /// </summary>
        [PdfCharacterCollection(null, "Adobe-Korea1-1", "Adobe-Korea1-1", "Adobe-Korea1-1")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UCS2-V")]
        [PdfEnumName("UniKS-UCS2-V")]
        UniKS_UCS2_V,

        /// <summary>
        /// UniKS_UTF16_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UTF16-H")]
        [PdfEnumName("UniKS-UTF16-H")]
        UniKS_UTF16_H,

        /// <summary>
        /// UniKS_UTF16_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Korea1-2")]
        [ManifestResourceInfo("GemBox.Pdf.Resources.cmap-resources-master.zip", "Adobe-Korea1-2/CMap/UniKS-UTF16-V")]
        [PdfEnumName("UniKS-UTF16-V")]
        UniKS_UTF16_V,

        /// <summary>
        /// Identity_H CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Identity-0")]
        [PdfEnumName("Identity-H")]
        Identity_H,

        /// <summary>
        /// Identity_V CMap name.
        /// </summary>
        [PdfCharacterCollection("Adobe-Identity-0")]
        [PdfEnumName("Identity-V")]
        Identity_V
    }
}
