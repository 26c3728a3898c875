using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf.Forms
{
  /// <summary>
  /// Abstract base class for all check box and radio button fields.
  /// </summary>
  internal abstract class PdfToggleButtonField : PdfField
  {
    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private PdfToggleButtonAppearance appearance;

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private protected abstract bool CheckedIndependently { get; }

    #region Fields

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private static readonly PdfDictionaryEntryInfo OptEntryInfo =
      new PdfDictionaryEntryInfo( "Opt", PdfValueTypes.Array, 440, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private static readonly PdfArrayItemInfo OptItemInfo =
      new PdfArrayItemInfo( PdfValueTypes.String, 440, PdfValueOptions.Required );

    #endregion

    #region Constructors

    private protected PdfToggleButtonField( PdfDictionary dictionary )
      : base( dictionary ) { }

    #endregion

    #region Methods

    private protected override void Initialize( PdfRectangle bounds )
    {
      base.Initialize( bounds );
      FieldObjectType = PdfFieldObjectType.Button;
    }

    #endregion

    #region Properties

    /// <summary>
    /// Gets the appearance of the current check box or radio button field.
    /// </summary>
    public PdfToggleButtonAppearance Appearance
      => this.appearance ?? (this.appearance = new PdfToggleButtonAppearance( this ));

    private protected sealed override PdfAppearance AppearanceCore => Appearance;
    private protected sealed override object ValueCore { get => Value; set => Value = (string) value; }

    /// <summary>
    /// Gets or sets the value of the current check box or radio button field.
    /// </summary>
    public string Value
    {
      // Value maps the raw field value (an appearance state name) through the Opt array when one
      // exists, so the caller sees the export value rather than an index name such as "0".
      get => GetValueFromState( new PdfAppearanceState( (PdfName) base.ValueCore ) )?.ToString();
      set
      {
        if ( Value != value )
        {
          var newState = PdfAppearanceState.Empty;
          // Widgets sharing this field name are searched for one whose export value matches; when
          // none matches, the state stays empty and every widget is switched off.
          foreach ( PdfToggleButtonField eachField
            in Form.Fields.GetAllFields<PdfToggleButtonField>( this.Name ) )
          {
            if ( string.Equals( eachField.AppearanceExportValue?.ToString(), value ) )
            {
              newState = eachField.Appearance.OnState;
              break;
            }
          }

          // A null or unknown value therefore clears the field instead of throwing.
          SetValue( newState );
        }
      }
    }

    /// <summary>
    /// Gets or sets a value indicating whether the current check box or radio button field is checked.
    /// </summary>
    public bool Checked
    {
      get => Appearance.OnState == Appearance.State;
      set
      {
        // Subclasses decide whether a repeated set is a no-op; by default setting Checked to its
        // current value does nothing, so the states of other widgets are left alone.
        if ( !IgnoreSwitchStates( value ) )
          SetValue( value ? Appearance.OnState : PdfAppearanceState.Empty );
      }
    }

    /// <summary>
    /// Gets or sets a value that indicates whether or not the current check box or radio button
    /// field must have a value at the time the field is exported by a submit-form action.
    /// </summary>
    public bool Required
    {
      get => FieldFlags.Has( PdfFieldFlags.Required );
      set => FieldFlags = FieldFlags.Set( PdfFieldFlags.Required, value );
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal PdfArray OptEntry
    {
      get => (PdfArray) GetInheritableValue( OptEntryInfo );
      set => this.FieldDictionary[OptEntryInfo] = value?.AsSettable( false );
    }

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    internal PdfBasicValue AppearanceExportValue
    {
      get => GetValueFromState( Appearance.OnState );
      set => UpdateAppearanceExportValues( value );
    }

    #endregion

    #region Methods

    private protected virtual bool IgnoreSwitchStates( bool value ) => value == Checked;

    private PdfBasicValue GetValueFromState( PdfAppearanceState state )
    {
      if ( state.IsEmpty )
        return null;

      if ( OptEntry == null )
        return state.value;

      // When Opt is present, on-state names are decimal indices into it, so int.Parse is used; a
      // state "2" returns Opt[2].
      return (PdfString) OptEntry[int.Parse( state.ToString() ), OptItemInfo];
    }

    private void SetValue( PdfAppearanceState value )
    {
      // The shared field value is written once, then every widget with the same name gets either
      // the new state (if its own on state matches) or the default off state, so at most the
      // matching widgets appear on.
      base.ValueCore = value.value;
      foreach ( PdfToggleButtonField eachField in Form.Fields.GetAllFields<PdfToggleButtonField>( this.Name ) )
      {
        eachField.Appearance.State = eachField.Appearance.OnState == value
          ? value
          : PdfToggleButtonAppearance.DefaultOffState;
      }
    }

    /// <summary>
    /// Rebuilds the on-state names of every widget sharing this name after one widget's export
    /// value changes. A null value leaves everything as it is.
    /// </summary>
    internal void UpdateAppearanceExportValues( PdfBasicValue appearanceExportValue )
    {
      if ( appearanceExportValue == null )
        return;

      bool setOptEntry = false;
      var allFields = new List<KeyValuePair<PdfToggleButtonField, PdfBasicValue>>();
      foreach ( PdfToggleButtonField eachField in Form.Fields.GetAllFields<PdfToggleButtonField>( this.Name ) )
      {
        // The widget being changed uses the new value; all others keep their current export value.
        var eachAppearanceExportValue =
          (object) eachField == (object) this ? appearanceExportValue : eachField.AppearanceExportValue;

        ByteArraySegment eachAppearanceExportValueValue =
          eachAppearanceExportValue.ObjectType == PdfBasicObjectType.Name
            ? ((PdfName) eachAppearanceExportValue).Value
            : ((PdfString) eachAppearanceExportValue).Value;

        // An Opt array is needed once any export value cannot be stored as a PDFDocEncoding name:
        // strings always qualify, and names only if their bytes decode as UTF-8. After the first
        // hit the check is skipped.
        if ( !setOptEntry
          && !PdfEncoding.CanPdfDocDecode( eachAppearanceExportValueValue.Array,
            eachAppearanceExportValueValue.Offset, eachAppearanceExportValueValue.Count ) )
        {
          if ( eachAppearanceExportValue.ObjectType == PdfBasicObjectType.String
            || PdfEncoding.CanUTF8Decode( eachAppearanceExportValueValue.Array, eachAppearanceExportValueValue.Offset,
              eachAppearanceExportValueValue.Count ) )
          {
            setOptEntry = true;
          }
        }

        allFields.Add( new KeyValuePair<PdfToggleButtonField, PdfBasicValue>( eachField, eachAppearanceExportValue ) );
      }

      // Opt is also always built when widgets are checked independently, because each widget then
      // needs its own on-state name even if export values repeat.
      if ( setOptEntry || CheckedIndependently )
      {
        var opt = PdfArray.Create( allFields.Count );
        var appearanceExportValues = new Dictionary<PdfBasicValue, int>();
        for ( int i = 0; i < allFields.Count; i++ )
        {
          var field = allFields[i];
          opt.InsertValue( i, OptItemInfo,
            field.Value.ObjectType == PdfBasicObjectType.Name
              ? PdfString.Create( field.Value.ToString() )
              : (PdfString) field.Value );

          // Opt is cleared on each widget and set once on this field afterwards, so only the
          // shared inheritable entry holds it.
          field.Key.OptEntry = null;
          if ( CheckedIndependently )
          {
            // if each button has an independent on state, it does not matter if two or more buttons have the same
            // appearance export value
            field.Key.Appearance.OnState = new PdfAppearanceState( PdfName.Create( i.ToString() ) );
          }
          else
          {
            // With shared on states, equal export values map to the Opt index of their first
            // occurrence. For values A, B, A the on states are 0, 1, 0 while Opt holds A, B, A.
            if ( !appearanceExportValues.TryGetValue( field.Value, out int exportValueIndex ) )
              appearanceExportValues.Add( field.Value, exportValueIndex = i );

            field.Key.Appearance.OnState = new PdfAppearanceState( PdfName.Create( exportValueIndex.ToString() ) );
          }
        }

        OptEntry = opt;
      }
      else
      {
        // Without Opt the export value itself becomes the on-state name.
        foreach ( var eachField in allFields )
        {
          eachField.Key.OptEntry = null;
          eachField.Key.Appearance.OnState = new PdfAppearanceState(
            eachField.Value.ObjectType == PdfBasicObjectType.Name
              ? (PdfName) eachField.Value // typically, the field appearance export values must be only ASCII characters
              : PdfName.Create( eachField.Value.ToString() ) );
        }
      }
    }

    #endregion

    #region Overridden Members

    [DebuggerBrowsable( DebuggerBrowsableState.Never )]
    private protected override IEnumerable<PdfDictionaryEntryInfo> InheritableEntryInfos
    {
      get
      {
        foreach ( var entryInfo in base.InheritableEntryInfos )
          yield return entryInfo;
        yield return OptEntryInfo;
      }
    }

    private void CloneMembersAfterInsert( PdfToggleButtonField source )
    {
      this.AppearanceExportValue = source.AppearanceExportValue;
      // Export value is copied before Checked, since Checked looks up the on state that the export
      // value assigns.
      this.Checked = source.Checked;
    }

    internal override void CloneMembersAfterInsert( PdfField source )
    {
      base.CloneMembersAfterInsert( source );
      CloneMembersAfterInsert( (PdfToggleButtonField) source );
    }

    #endregion
  }
}
