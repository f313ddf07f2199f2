' Holds application-wide constants and two shared objects: display names, file names and
' extensions used for PDF output and temporary files, the wildcard list of accepted input types,
' and the global settings and security instances.
Imports PeldeNor.PdfOrganizer.VSSVersionStamp

Public Module mGlobal

    Public Const APP_TITLE As String = "PeldeNor PDF Organizer"
    ''' <summary>
    ''' Same text as the registry subkey literal in mFunctions, which builds its path without
    ''' reading this constant.
    ''' </summary>
    Public Const APP_CODE As String = "APOW"
    Public Const HELPCHM As String = "PdfOrganizerManual.pdf"

    Public Const TOOLBARNAME As String = "PeldeNor PDF Organizer"

    Public Const CONST_MERGED_DOCUMENTS_TITLE = "MergedDocuments.pdf"
    Public Const CONST_PASSWORD_EXTENSION As String = ".PASSWORD"

    Public Const CONST_PDF_EXTENSION As String = ".pdf"
    Public Const CONST_TMP_EXTENSION As String = ".tmp"
    ''' <summary>
    ''' The PDF and temporary extensions joined.
    ''' </summary>
    Public Const CONST_PDF_TMP_EXTENSION As String = ".pdf.tmp"

    ''' <summary>
    ''' Starts as Nothing and must be assigned before any code reads it.
    ''' </summary>
    Public objGlobalSettings As cSettings

    Public Const SUPPORTED_FILES_FILTER As String = "*.docx;*.docm;*.xml;*.doc;*.htm;*.html;*.mht;*.mhtml;*.dotx;*.dotm;*.dot;*.rtf;*.txt;*.odt;*.wpd;*.wps;*.pdf;*.log;*.vb;*.c;*.h;*.config;*.ini;*.css;*.xl;*.xlsx;*.xlsm;*.xlsb;*.xlam;*.xltx;*.xltm;*.xls;*.xlt;*.xla;*.xlm;*.xlw;*.odc;*.uxdc;*.ods;*.csv;*.prn;*.pptx;*.ppt;*.pptm;*.ppsx;*.pps;*.ppsm;*.potx;*.pot;*.potm;*.odp;*.bmp;*.cut;*.dds;*.ico;*.gif;*.jpg;*.jpeg;*.lbm;*.pcd;*.pcx;*.pic;*.png;*.psd;*.sgi;*.tga;*.tif;*.tiff;*.zip;*.eml;*.msg;*.j2k;*.jp2;*.jb2;*.jbig2;*.wmf;*.exr;*.hdr;*.iff;*.jng;*.ppm;*.pgm;*.pbm;*.pfm;*.ras;*.wbmp;*.xbm;*.xpm;*.mng;*.koa;*.raw;*.nef;*.nrw;*.cr2;*.crw;*.pef;*.arw;*.srw;*.sr2;*.orf;*.mrw;*.mdc;*.dcr;*.kdc;*.mos;*.erf;*.raf;*.3fr;*.dng;*.mef;*.rw2;*.x3f;*.srf;*.ari;*.bay;*.cri;*.cap;*.iiq;*.eip;*.dcs;*.drf;*.k25;*.fff;*.ptx;*.pxn;*.r3d;*.rwl;*.rwz;*.cs1;*.cxi;*.j6i"

    ''' <summary>
    ''' Created when the module is first used and shared by every caller.
    ''' </summary>
    Public PDFSecurity As cSecurity = New cSecurity

End Module
