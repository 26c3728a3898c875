/*
 * Plain data holders that System.Xml.Serializer maps to and from nested XML elements describing
 * work items. A caller builds a serializer for an enclosing root type; these classes are reached
 * only as children of it and carry no logic beyond field-backed properties.
 * logementEtape_travauxTravauxCaracteristiques_travaux holds a single polymorphic Item whose
 * runtime type decides which of fourteen element names is written, and each listed class supplies
 * that element's numeric children. logementEtape_travauxTravaux_induits uses nullable values
 * paired with Specified flags, so an element can be absent, empty-nil or valued. Nothing is
 * validated or shared between instances; all checking is left to the serializer and callers.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// AnonymousType=true marks the type as an inline, unnamed schema type, so the serializer emits
    /// no xsi:type or type name for it. DesignerCategory("code") makes the IDE open the class in
    /// code view, and DebuggerStepThrough makes the debugger step over its accessors.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travaux {
        
        /// <summary>
        /// Starts as null, which the serializer treats as no child element at all, so an instance
        /// that is never assigned writes an empty parent element.
        /// </summary>
        private object itemField;

        /// <summary>
        /// Each attribute binds one element name to one class, and the serializer uses this table
        /// in both directions. On read, the element name found picks the class to create; on write,
        /// the runtime type of Item picks the name. Because every name has its own class, two
        /// alternatives with identical fields cannot share one class here without adding a separate
        /// choice identifier, since the serializer could not tell which name to write. Assigning an
        /// object of an unlisted type makes serialization fail with an InvalidOperationException
        /// instead of silently writing something.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute("isolation_planchers_bas", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_planchers_bas))]
        [System.Xml.Serialization.XmlElementAttribute("isolation_combles_non_amenages", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_combles_non_amenages))]
        [System.Xml.Serialization.XmlElementAttribute("chauffe_eau_thermodynamique", typeof(logementEtape_travauxTravauxCaracteristiques_travauxChauffe_eau_thermodynamique))]
        [System.Xml.Serialization.XmlElementAttribute("ballon_ecs_effet_joule", typeof(logementEtape_travauxTravauxCaracteristiques_travauxBallon_ecs_effet_joule))]
        [System.Xml.Serialization.XmlElementAttribute("isolation_mur_iti", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_mur_iti))]
        [System.Xml.Serialization.XmlElementAttribute("isolation_mur_ite", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_mur_ite))]
        [System.Xml.Serialization.XmlElementAttribute("isolation_sous_rampants", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_sous_rampants))]
        [System.Xml.Serialization.XmlElementAttribute("pac_air_air", typeof(logementEtape_travauxTravauxCaracteristiques_travauxPac_air_air))]
        [System.Xml.Serialization.XmlElementAttribute("pac_air_eau", typeof(logementEtape_travauxTravauxCaracteristiques_travauxPac_air_eau))]
        [System.Xml.Serialization.XmlElementAttribute("pac_eau_eau", typeof(logementEtape_travauxTravauxCaracteristiques_travauxPac_eau_eau))]
        [System.Xml.Serialization.XmlElementAttribute("menuiseries_triple_vitrage", typeof(logementEtape_travauxTravauxCaracteristiques_travauxMenuiseries_triple_vitrage))]
        [System.Xml.Serialization.XmlElementAttribute("pac_geothermique", typeof(logementEtape_travauxTravauxCaracteristiques_travauxPac_geothermique))]
        [System.Xml.Serialization.XmlElementAttribute("isolation_toiture_terrasse", typeof(logementEtape_travauxTravauxCaracteristiques_travauxIsolation_toiture_terrasse))]
        [System.Xml.Serialization.XmlElementAttribute("menuiseries_double_vitrage", typeof(logementEtape_travauxTravauxCaracteristiques_travauxMenuiseries_double_vitrage))]
        public object Item {
            // NoInlining keeps the JIT from folding this accessor into its callers, so it remains
            // a separate call frame; the same attribute is repeated on every accessor in the
            // namespace.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                // Returns the stored reference unchanged, so callers must test its type, for
                // example with an is pattern, before reading alternative-specific values.
                return this.itemField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                // Accepts any object without checking it against the allowed list; a wrong type
                // only shows up when the object graph is serialized.
                this.itemField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxBallon_ecs_effet_joule {
        
        /// <summary>
        /// Defaults to 0 when the element is missing from the input, so a parsed 0 and an absent
        /// value look the same to callers.
        /// </summary>
        private double volume_stockageField;

        /// <summary>
        /// A plain double has no matching Specified property, so the serializer writes this element
        /// every time, including when it is still 0. Values are written and read with invariant
        /// culture formatting, so a decimal point is expected regardless of the machine's locale.
        /// </summary>
        public double volume_stockage {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.volume_stockageField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.volume_stockageField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxChauffe_eau_thermodynamique {
        
        /// <summary>
        /// Reads as 0 when the element is absent; nothing here rejects 0 or negative input.
        /// </summary>
        private double copField;

        /// <summary>
        /// The serializer writes this as an element named after the property, since no XmlElement
        /// attribute renames it.
        /// </summary>
        public double cop {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.copField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.copField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_combles_non_amenages {
        
        /// <summary>
        /// Like every double field here, defaults to 0 and is not range checked, so a missing
        /// element and an explicit 0 cannot be told apart after parsing.
        /// </summary>
        private double resistance_isolantField;
        
        /// <summary>
        /// Independent of the other field; the class does not require both to be set together.
        /// </summary>
        private double surface_isolantField;

        /// <summary>
        /// Element order on write follows declaration order, so this element is emitted before
        /// surface_isolant.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Written second; with the default ordering rules the serializer still accepts the
        /// elements in either order on read.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_mur_ite {
        
        private double resistance_isolantField;
        
        private double surface_isolantField;

        /// <summary>
        /// Always emitted because double is not nullable and has no Specified companion.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Default 0 when absent from the input document.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_mur_iti {
        
        private double resistance_isolantField;
        
        private double surface_isolantField;

        /// <summary>
        /// Written first, following declaration order.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Written second; no relation to the previous value is enforced.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_planchers_bas {
        
        private double resistance_isolantField;
        
        private double surface_isolantField;

        /// <summary>
        /// No validation in the setter; any double, including NaN or infinity, is stored and later
        /// written in the serializer's text form.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Defaults to 0 like the other doubles in this namespace.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_sous_rampants {
        
        private double resistance_isolantField;
        
        private double surface_isolantField;

        /// <summary>
        /// Always serialized, even when left at its default of 0.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Read back as 0 if the element is missing.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxIsolation_toiture_terrasse {
        
        private double resistance_isolantField;
        
        private double surface_isolantField;

        /// <summary>
        /// Written before surface_isolant because of declaration order.
        /// </summary>
        public double resistance_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.resistance_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.resistance_isolantField = value;
            }
        }
        
        /// <summary>
        /// Stored and returned unchanged; no unit conversion happens here.
        /// </summary>
        public double surface_isolant {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.surface_isolantField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.surface_isolantField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxMenuiseries_double_vitrage {
        
        /// <summary>
        /// Defaults to 0 when the element is absent.
        /// </summary>
        private double uwField;
        
        /// <summary>
        /// Independent of uw; neither value constrains the other in this class.
        /// </summary>
        private double swField;
        
        /// <summary>
        /// Parsed as an integer, so a decimal value in the input such as 2.5 makes deserialization
        /// fail instead of being rounded.
        /// </summary>
        private int nombre_fenetresField;

        /// <summary>
        /// Always written; emitted first in declaration order.
        /// </summary>
        public double uw {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.uwField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.uwField = value;
            }
        }
        
        /// <summary>
        /// Written second; the serializer formats it with invariant culture.
        /// </summary>
        public double sw {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.swField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.swField = value;
            }
        }
        
        /// <summary>
        /// Written last; the setter accepts 0 and negative counts without complaint.
        /// </summary>
        public int nombre_fenetres {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.nombre_fenetresField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.nombre_fenetresField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxMenuiseries_triple_vitrage {
        
        /// <summary>
        /// Defaults to 0 when missing from the input.
        /// </summary>
        private double uwField;
        
        private double swField;
        
        /// <summary>
        /// Integer element; non-integer text in the input fails parsing.
        /// </summary>
        private int nombre_fenetresField;

        /// <summary>
        /// Always emitted because double has no Specified flag here.
        /// </summary>
        public double uw {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.uwField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.uwField = value;
            }
        }
        
        /// <summary>
        /// Stored without range checks.
        /// </summary>
        public double sw {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.swField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.swField = value;
            }
        }
        
        /// <summary>
        /// Written last; no lower bound is enforced.
        /// </summary>
        public int nombre_fenetres {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.nombre_fenetresField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.nombre_fenetresField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxPac_air_air {
        
        /// <summary>
        /// Defaults to 0 if the element is not present.
        /// </summary>
        private double scopField;

        /// <summary>
        /// Always written, even at 0.
        /// </summary>
        public double scop {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.scopField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.scopField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxPac_air_eau {
        
        private double scopField;

        /// <summary>
        /// Value is stored and returned unchanged.
        /// </summary>
        public double scop {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.scopField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.scopField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxPac_eau_eau {
        
        private double scopField;

        /// <summary>
        /// Reads as 0 when absent.
        /// </summary>
        public double scop {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.scopField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.scopField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxCaracteristiques_travauxPac_geothermique {
        
        private double scopField;

        /// <summary>
        /// Always serialized; no validation in the setter.
        /// </summary>
        public double scop {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.scopField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.scopField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravaux_induits {
        
        /// <summary>
        /// Holds null by default; a value alone is not enough to emit the element because
        /// coutFieldSpecified also starts false.
        /// </summary>
        private System.Nullable<double> coutField;
        
        /// <summary>
        /// The serializer reads this through coutSpecified before writing cout and sets it to true
        /// when the element is found during parsing, including a nil element.
        /// </summary>
        private bool coutFieldSpecified;
        
        private System.Nullable<double> cout_minField;
        
        private bool cout_minFieldSpecified;
        
        private System.Nullable<double> cout_maxField;
        
        private bool cout_maxFieldSpecified;
        
        private string descriptionField;

        /// <summary>
        /// IsNullable=true is what turns a null value into an xsi:nil element instead of omitting
        /// it; on read, a nil element yields null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.coutField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                // Does not touch coutFieldSpecified, so a caller that sets a cost must also set
                // coutSpecified to true or the value is silently dropped on write.
                this.coutField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML; the serializer finds it through the
        /// Specified suffix naming convention.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool coutSpecified {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.coutFieldSpecified;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                // Setting this false hides cout from the output even when cout holds a number.
                this.coutFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same three-state rules as cout: absent, nil, or a number, driven by cout_minSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_min {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.cout_minField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                // Independent of cout and cout_max; no ordering such as min not above max is
                // enforced.
                this.cout_minField = value;
            }
        }
        
        /// <summary>
        /// Becomes true after parsing whenever the cout_min element appears, nil or not.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_minSpecified {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.cout_minFieldSpecified;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.cout_minFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same three-state rules, driven by cout_maxSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_max {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.cout_maxField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                // Stored as given, without comparison to cout_min.
                this.cout_maxField = value;
            }
        }
        
        /// <summary>
        /// Must be true for cout_max to be written, whatever its value.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_maxSpecified {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.cout_maxFieldSpecified;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.cout_maxFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// A null string is omitted from the output, and an empty string is written as an empty
        /// element, so null and empty survive a round trip differently.
        /// </summary>
        public string description {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.descriptionField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.descriptionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravaux_resume {
        
        /// <summary>
        /// Defaults to 0 when the element is missing, which cannot be told apart from an explicit
        /// 0.
        /// </summary>
        private int enum_travaux_resume_idField;

        /// <summary>
        /// Serialized as a plain integer; no check here limits it to a known set of values.
        /// </summary>
        public int enum_travaux_resume_id {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get {
                return this.enum_travaux_resume_idField;
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            set {
                this.enum_travaux_resume_idField = value;
            }
        }
    }
}
