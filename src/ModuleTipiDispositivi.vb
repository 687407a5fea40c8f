Module ModuleTipiDispositivi

    ' Elenco tipi di dispositivi  presenti attualmente in produzione
    '**************************************************************

    Public Enum ELENCO_TIPI_DISPOSITIVO

        ''' <summary>
        ''' Zero is reserved so an unset value never matches a real device. The rest number on from
        ''' 1 by position, so add new types only at the end to keep earlier codes stable.
        ''' </summary>
        NON_LO_SO = 0 ' Codice non utilizzato per sicurezza.

        LETTORE_BILLY_ONE_CENTRALE
        LETTORE_BILLY_ONE_DX
        LETTORE_ORY_ONE

        LETTORE_BILLY_ONE_CENTRALE_CRYPTO
        LETTORE_ORY_ONE_CRYPTO

        HOPPER_EVOLUTION_CCTALK
        HOPPER_DISCRIMINATORI_CCTALK
        HOPPER_CD
        HOPPER_ONE

        LIBRA
        LIBRA_CRIPTO

        GETTONIERE_SPEEDY
        GETTONIERE_FG_IVO
        GETTONIERE_FG
        SEPARATORE_HOPPER
        GETTONIERE_AL66
        GETTONIERE_AL55

        LETTORE_BILLY_ONE_MDB

        ' Modulo di conversione GSM su seriale RS485 per comando acquisizione remota di gettoniere (lavatrici/lavasecco) attraverso SMS relativi.
        MOD_GSM_HERMES

        ' Modulo di comunicazione cloud, verso internet, su seriale a 3.3V.
        SIM_EMNIFY

        ' Minigettoniera Multivalute a lettori MEI.
        MACCHINE_CHANGE


    End Enum


End Module
