using System;
using BriraTix;
using MSITelsaCoDBMng;
using LanriLio;

namespace Telsa4Archive
{
    #region Type 
    //-----------
    public enum TFileType : int { bin = 0, wavAlaw_8000HZ_Mono = 1, wavAlaw_8000HZ_Sterio = 2, wav24_48000HZ = 3, tif = 4, tls = 5, mp3 = 6, wav24_8000HZ = 7 }
    //-----------------------------------------------------------
    public enum TIsProcessedVaue : int {ProcessWithError = 0, ProcessSuccessfully = 1, ReArchive = 2, BeforeProcess = -1, BeforeCopyFile=-2}
    //-----------------------------------------------------------
    public enum TWeekDay : int { Saturday = 0, Sunday = 1, Monday = 2, Tuesday = 3, Wednesday = 4, Thursday = 5, Friday = 6 };
    #endregion
}
