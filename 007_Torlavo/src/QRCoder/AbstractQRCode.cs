namespace QRCoder
{
    /// <summary>
    /// Abstract class for implementing different QRCode renders
    /// Adds method for settings and accessing QRCodeData later on
    /// </summary>
    /// <remarks>
    /// Every image (Bitmap, SVG, EPS,...) should extend from AbstractQRCode.
    /// This could lead to high flexibility and easy extension.
    /// </remarks>
    public abstract class AbstractQRCode
    {
        /// <summary>
        /// generated QRCode, to draw
        /// </summary>
        private QRCodeData qrCodeData;

        /// <summary>
        /// Property for setting the QRCodeData later.
        /// </summary>
        protected QRCodeData QrCodeData
        {
            get
            {
                return qrCodeData;
            }
            // Unlike SetQRCodeData, this setter replaces the data without disposing the old one.
            set
            {
                this.qrCodeData = value;
            }
        }

        #region Constructors

        /// <summary>
        /// Empty constructor for COM complaince
        /// </summary>
        protected AbstractQRCode()
        {
        }

        /// <summary>
        /// Constructor that takes a QRCodeData object.
        /// </summary>
        /// <param name="data">A QRCodeData object containing the QR code data.</param>
        protected AbstractQRCode(QRCodeData data)
        {
            qrCodeData = data;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Set QRCodeData after creation e.g. by the factory constructors.
        /// </summary>
        /// <param name="data"></param>
        public virtual void SetQRCodeData(QRCodeData data)
        {
            // Disposes the previous data first, so passing the instance already held leaves a
            // disposed object in place.
            if (qrCodeData != null) qrCodeData.Dispose();
            QrCodeData = data;
        }
        #endregion

        /// <summary>
        /// Default Implementation of Dispose.
        /// </summary>
        /// <remarks>
        /// Counterpart to Constructor, do not use Finalize because of compability/portability issues.
        /// http://stackoverflow.com/questions/8093255/implementing-finalize-versus-dispose-in-c-sharp-while-maintaining-portability-fo
        /// </remarks>
        public void Dispose()
        {
            // The renderer owns its data: disposing it also disposes the QRCodeData, so one data
            // object should not be shared between renderers that are disposed separately.
            if (qrCodeData != null)
            {
                qrCodeData.Dispose();
            }
        }
    }
}
