using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Drawing;

namespace msplugin
{
    public class clsMsPlugin
    {
        public class ImageDestinationEventArgs : EventArgs
        {
            /// <summary>
            /// Holds either a data URI or a file path. The setters below keep only one of the two
            /// filled.
            /// </summary>
            private string m_sBase64;
            private string m_sFilePath;
            private string m_sUniqueImageName;
            private bool m_bLocal;
            private string m_sExtension;
            private bool m_bHasChanged;
            private int m_iTotExternalImages;
            private int m_iTotImages;
            private string _ErrorDescription;
            private bool m_bCancel;
            private System.Drawing.Color m_tContainerColor;
            private bool _ForceEmbed;
            private bool _UseJpgSource;

            // Summary:
            //     Gets or sets image data URI.
            //
            // Returns:
            //     Image data URI.
            public string Base64
            {
                get
                {
                    return m_sBase64;
                }
                set
                {
                    m_sBase64 = value;
                    m_sFilePath = string.Empty;
                    m_bHasChanged = true;
                }
            }

            // Summary:
            //     Gets or sets the image physical path.
            //
            // Returns:
            //     Image physical path.
            public string FilePath
            {
                get
                {
                    return m_sFilePath;
                }
                set
                {
                    m_sFilePath = value;
                    m_sBase64 = string.Empty;
                    m_bHasChanged = true;
                }
            }

            // Summary:
            //     Gets an unique name for this image. If the same image exists in pluginformdata
            //     using two different locations the image name will be the same.
            //
            // Returns:
            //     Image unique name.
            public string UniqueImageName
            {
                get
                {
                    return m_sUniqueImageName;
                }
            }

            // Summary:
            //     Gets the flag indicating if the destination is local.
            //
            // Returns:
            //     true if the destination is local, false otherwise.
            public bool Local
            {
                get
                {
                    return m_bLocal;
                }
            }

            // Summary:
            //     Gets or sets the image destination file extension. The image extension may
            //     or may not be the same as the image file extension.
            //
            // Returns:
            //     A string representing the destination image extension.
            public string Extension
            {
                get
                {
                    return m_sExtension;
                }
            }

            // Summary:
            //     Indicates if the image destination was changed in the image destination event
            //     handler.
            //
            // Returns:
            //     true if the image destination was changed, false otherwise.
            public bool HasChanged
            {
                get
                {
                    return m_bHasChanged;
                }
            }

            // Summary:
            //     Gets the total number of physical images in the current plugin form data.
            //
            // Returns:
            //     Total number of physical images.
            public int TotExternalImages
            {
                get
                {
                    return m_iTotExternalImages;
                }
            }

            // Summary:
            //     Gets the total number of images (physical and base64) in the current plugin
            //     form data.
            //
            // Returns:
            //     Total number of images.
            public int TotImages
            {
                get
                {
                    return m_iTotImages;
                }
            }


            public string ErrorDescription
            {
                get
                {
                    return _ErrorDescription;
                }
                set
                {
                    _ErrorDescription = value;
                }
            }

            // Summary:
            //     Constructor
            public ImageDestinationEventArgs(int iTotImages, int iTotExternalImages, bool bLocal, string sExtension, string sBase64, string sFilePath, System.Drawing.Color ContainerColor, bool bUseJpgSource)
            {
                m_sBase64 = string.Empty;
                m_sFilePath = string.Empty;
                // A new GUID is made for each instance, so the name differs for every event args
                // object created.
                m_sUniqueImageName = System.Guid.NewGuid().ToString();
                m_bLocal = true;
                m_bHasChanged = false;
                m_iTotExternalImages = 0;
                m_iTotImages = 0;
                ErrorDescription = string.Empty;
                m_bCancel = false;

                m_tContainerColor = System.Drawing.Color.Transparent;
                this.ForceEmbed = false;

                //: Copy
                m_iTotImages = iTotImages;
                m_iTotExternalImages = iTotExternalImages;
                m_bLocal = bLocal;
                // Strips one leading dot, so ".png" is stored as "png" and "png" stays "png". An
                // empty string is stored as it is.
                if (sExtension.Length > 0 && sExtension.Substring(0, 1) == ".")
                {
                    sExtension = sExtension.Substring(1);
                }
                m_sExtension = sExtension;
                m_sBase64 = sBase64;
                m_sFilePath = sFilePath;
                m_tContainerColor = ContainerColor;
                _UseJpgSource = bUseJpgSource;
            }

            // Summary:
            //     Gets or sets the flag indicating if you want to cancel the image embedding into
            //     the form data object.
            //
            // Returns:
            //     true to cancel the image embedding, false otherwise.
            public bool Cancel
            {
                get
                {
                    return m_bCancel;
                }
                set
                {
                    m_bCancel = value;
                    m_bHasChanged = true;
                }
            }

            // Summary:
            //     Gets the image container context back color. Useful to calc the reliad transparency
            //     for png images.
            //
            // Returns:
            //     The image container context back color.
            public System.Drawing.Color ContainerBackcolor
            {
                get
                {
                    return m_tContainerColor;
                }
            }

            //Summary:
            //        Indicates if the image must be base64 encoded when AllowDestinationOverride
            //        = false for external images. Default: false.
            //     Returns:
            //          true: force base64 encoding, false: take the AllowDestinationOverride value
            public bool ForceEmbed
            {
                get
                {
                    return _ForceEmbed;
                }
                set
                {
                    _ForceEmbed = value;
                }
            }

            // Summary:
            //     Indicates if a jpg image is saved from a source jpg or from an image encoded
            //     in jpeg format.
            public bool UseJpgSource
            {
                get
                {
                    return _UseJpgSource;
                }
            }
        }

        /* procedure di interologazione da parte di MS */
        public interface IMelroliaExportPlugin
        {
            /// <summary>
            /// Visualizza la form del plugin
            /// </summary>
            /// <param name="Owner">Form da utilizzare come owner.</param>
            /// <param name="Host">Interfaccia di comunicazione tra il plugin e MS.</param>
            /// <param name="eLang">Linguaggio utilizzato. Il campo ha validita relativamente al suo utilizzo interno per far funzionare il plugin.</param>
            /// <param name="InitHtml">HTML iniziale</param>
            /// <param name="InitText">Testo iniziale generato da MS a partire dalla versione 1.2.1, MS_Stand_by_V5.</param>
            /// <param name="Title">(NON UTILIZZATO) Titolo impostato dall'utente nel finestra di personalizzazione della newsletter.</param>
            /// <param name="Preheader">Testo visualizzato dopo il titolo nelle applicazioni di posta elettronica dell'utente. E' utilizzato per brevi descrizioni del contenuto. </param>
            /// <param name="PhysicalBodyWidth">Contenitore del modello.</param>
            /// <returns>Ritorna un valore valido in caso di conferma dell'operazione da parte dell'utente.</returns>
            bool ShowExportForm(Form Owner, IMelroliaExportPluginHost Host, MelroliaLanguageLocaleEnum eLang, string InitHtml, string InitText, string Title, string Preheader, int PhysicalBodyWidth, MelroliaExportProtocol eProtocol, float snFormDpi, float snFontScale);

            /// <summary>
            /// Restituisce l'immagine dell'icona utilizzata nel menu contestuale del plugin.
            /// </summary>
            /// <param name="snDpi">Scale factor Dpi</param>
            Image Icon16(float snDpi);

            /// <summary>
            /// Restituisce l'immagine dell'icona utilizzata nel menu contestuale del plugin.
            /// </summary>
            /// <param name="snDpi">Scale factor Dpi</param>
            Image Icon32(float snDpi);

            /// <summary>
            /// Restituisce l'immagine principale del plugin per applicazioni progress.
            /// dims: 70*70
            /// </summary>
            /// <param name="snDpi">Scale factor Dpi</param>
            Image MainLogo1(float snDpi);

            /// <summary>
            /// Restituisce l'immagine principale del plugin per form plugin.
            /// dims: 890 x 710
            /// </summary>
            /// <param name="snDpi">Scale factor Dpi</param>
            Image MainLogo2(float snDpi);

            /// <summary>
            /// Restituisce il testo del pulsante presente nella classe del plugin
            /// </summary>
            /// <param name="eLang">Linguaggio utilizzato.</param>
            string MenuText(MelroliaLanguageLocaleEnum eLang);

            /// <summary>
            /// XML for BLOCKS panel images
            /// </summary>
            string BlocksXML1 { get; }
            /// <summary>
            /// Has no summary of its own. It sits beside BlocksXML1 and shares its purpose.
            /// </summary>
            string BlocksXML2 { get; }

            /// <summary>
            /// Restituisce l'id nel formato enum del plugin.
            /// </summary>
            MelroliaPluginEnum PluginId { get; }

            /// <summary>
            /// Contenuto di default del file .MSIN relativo di plugin (x64)
            /// </summary>
            byte[] DefaultFileXml1 { get; }
            /// <summary>
            /// Second default file, paired with DefaultFileXml1.
            /// </summary>
            byte[] DefaultFileXml2 { get; }

            /// <summary>
            /// Restituisce il nome del plugin nel formato di default.
            /// </summary>
            string Name { get; }

            /// <summary>
            /// Values follow declaration order (Https = 0, Http = 1). Reordering changes the
            /// numbers that cross the interface.
            /// </summary>
            public enum MelroliaExportProtocol
            {
                Https,
                Http
            }

            /// <summary>
            /// The numbers are implicit and follow declaration order, starting at English = 0. Add
            /// new languages only at the end so existing values keep their meaning.
            /// </summary>
            public enum MelroliaLanguageLocaleEnum
            {
                English,
                Italian,
                Romanian,
                Spanish,
                Danish,
                German,
                French,
                Portuguese,
                Dutch,
                Norwegian,
                Greek,
                Hungarian,
                Polish,
                Swedish,
                Turkish,
                Russian,
                Finnish,
                Bulgarian,
                Chinese,
                Korean,
                Japanese,
                Czech,
                Arabic,
                Hebrew,
                Croatian
            }

            /// <summary>
            /// None = 0 marks no add-in. The other values follow declaration order, so new ones
            /// belong at the end.
            /// </summary>
            public enum MelroliaPluginEnum
            {
                None,
                eQuameRia,
                MPZMail,
                SendBlaster4,
                Infographic,
                Newsletter,
                Mailer,
                Ms2007,
                MenuPopup,
                Marketo
            }
        }

        /// <summary>
        /// Services the host offers to an add-in while its export form is open.
        /// </summary>
        public interface IMelroliaExportPluginHost
        {

            /// <summary>
            /// Richiede la visualizzazione del messageBox personalizzato, se il plugin utilizza quest'ultimo insieme a sandbox v2.
            /// </summary>
            /// <param name="Owner">Form da utilizzare come owner per il messageBox.</param>
            /// <param name="Prompt">Testo del messaggio di notifica</param>
            /// <param name="Style">Stile del messageBox</param>
            MsgBoxResult HostMsgBox(Form Owner, string Prompt, MelroliaMsgBoxStyleEnum Style);

            /// <summary>
            /// Mostra la form di controllo dei collegamenti.
            /// </summary>
            /// <param name="Onwer">Form da utilizzare come owner per il messageBox.</param>
            string ShowCheckLinks(Form Onwer);

            /// <summary>
            /// Restituisce il valore indicante la presenza di collegamenti non validi.
            /// </summary>
            bool HasInvalidLinks();

            /// <summary>
            /// Evento attivato su OK immediatamente dopo ShowExportForm.
            /// </summary>
            event ProcessImageDestinationEventHandler ProcessImageDestination;

            /// <summary>
            /// (Windows 7 or higher) update process bar progress status in taskbar
            /// </summary>
            void Win7TaskBarProgress(int Progress, int Total);

            /// <summary>
            /// (Windows 7 or higher) init taskbar process bar
            /// </summary>
            void Win7TaskBarInit();

            /// <summary>
            /// (Windows 7 or higher) reset taskbar process bar
            /// </summary>
            void Win7TaskBarReset();

            /// <summary>
            /// (Windows 7 or higher) set indeterminate taskbar process bar
            /// </summary>
            void Win7TaskBarIndeterminate();

            /// <summary>
            /// version MS
            /// </summary>
            string Version { get; }

            /// <summary>
            /// Ridimensiona la form alla sua dimensione ottimale e la posiziona a video.
            /// </summary>
            void ExportFormShown(Form Owner, IMelroliaExportPlugin.MelroliaPluginEnum ePlugin);

            /// <summary>
            /// Has no summary of its own. It takes no arguments and returns nothing, so any effect
            /// happens inside the host.
            /// </summary>
            void CacheClientRects();

            /// <summary>
            /// Takes the add-in's HTML and settings and returns the HTML that the host has
            /// processed.
            /// </summary>
            string GetProcessedHtml(string sHtml, bool IsRightToLeft, int PhysicalBodyWidth, IMelroliaExportPlugin.MelroliaPluginEnum ePlugin, string DefaultViewonlinHref);

            /// <summary>
            /// Registers a file path with the host.
            /// </summary>
            void TempFileAdd(string File);

            /// <summary>
            /// Handlers receive one ImageDestinationEventArgs per image. They change the
            /// destination through Base64, FilePath or Cancel, and HasChanged reports whether any
            /// of these was written.
            /// </summary>
            public delegate void ProcessImageDestinationEventHandler(object sender, ImageDestinationEventArgs e);

            //: Enums
            public enum MelroliaMsgBoxStyleEnum
            {
                Exclamation = 48,
                Critical = 16,
                Question = 32,
                Information = 64,
                OkOnly = 0,
                OkCancel = 1,
                YesNo = 4,
            }
        }

        /// <summary>
        /// Spell-check service. The text, list and word members all work on plain strings.
        /// </summary>
        public interface IMelroliaSpellCheck
        {
            IList<string> GetSuggestions(string Text);
            IList<string> GetErrors(string Text);
            string LanguageTag { get; set; }
            IList<string> SupportedLanguages { get; }
            void AddWord(string Word);
            void IgnoreWord(string Word);
        }
    }

}
