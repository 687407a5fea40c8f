''' <summary>
''' Holds the ccTalk command header bytes as two-character hexadecimal strings, grouped in the
''' nested CCTALK_HEADER class so callers write CCTALK_HEADER.SIMPLE_POLL. Because they are already
''' text, they can go straight into a hex-string frame with no number-to-hex conversion call.
''' </summary>
Module ModuleCostantiCCtalk

    ' Elenco degli header utilizzati dalla periferica.
    ' Elenco di costanti stringa perchè da qui mi semplifico la vita
    ' Se invece uso le subroutine di modulo DEC2HEX dovrei passare di qui, con spreco di isrtruzioni.
    Class CCTALK_HEADER
        ''' <summary>
        ''' Every value is one header byte written as two uppercase hex digits. For example, "FE" is
        ''' 254 and "FF" is 255.
        ''' </summary>
        Public Const SIMPLE_POLL = "FE"
        Public Const FACTORY_COMAND = "FF"

        Public Const ADDRESS_POLL = "FD"
        Public Const ADDRESS_CLASH = "FC"
        Public Const ADDRESS_CHANGE = "FB"

        ''' <summary>
        ''' The REQ_ headers in the F7 to F1 range ask the device to report an identity or version
        ''' value in its reply data.
        ''' </summary>
        Public Const REQ_VARIABLE_SET = "F7"
        Public Const REQ_MANUFACTURER_ID = "F6"
        Public Const REQ_EQUIPMENT_CATEGORY_ID = "F5"
        Public Const REQ_PRODUCT_CODE = "F4"
        Public Const REQ_DB_VERSION = "F3"
        Public Const REQ_SERIAL_NUMBER = "F2"
        Public Const REQ_SW_VERSION = "F1"

        Public Const READ_INPUT_LINES = "ED"

        Public Const READ_DH_PUBLIC_KEY = "EB"
        Public Const SEND_DH_PUBLIC_KEY = "EA"

        Public Const LATCH_OUTPUT_LINES = "E9"
        Public Const PERFORM_SELF_TEST = "E8"

        Public Const MODIFY_INHIBIT_STATUS = "E7"
        Public Const REQUEST_INHIBIT_STATUS = "E6"

        Public Const READ_BUFFERED_CREDIT_OR_ERROR_CODES = "E5"

        Public Const MODIFY_MASTER_INHIBIT_STATUS = "E4"
        Public Const REQUEST_INSERTION_COUNTER = "E2"
        Public Const REQ_ACCEPT_COUNTER = "E1"

        Public Const MESSAGGIO_CRIPTO = "DC"

        Public Const MODIFY_SORTER_PATH = "D2"
        Public Const REQUEST_SORTER_PATH = "D1"

        Public Const ENTER_PIN_NUMBER = "DA"

        Public Const REQUEST_PAYOUT_HI_LO_STATUS = "D9"

        Public Const REQUEST_PRODUCT_PARAMETERS = "C8"
        Public Const CALCULATE_ROM_CHECKSUM = "C5"

        Public Const REQ_REJECT_COUNTER = "C2"
        Public Const REQ_FRAUD_COUNTER = "C1"
        Public Const REQ_BUILD_CODE = "C0"

        Public Const REQUEST_COIN_ID = "B8"

        Public Const EMERGENCY_STOP = "AC"

        Public Const REQUEST_HOPPER_DISPENSE_COUNT = "A8"
        Public Const DISPENSE_HOPPER_COIN = "A7"
        Public Const REQUEST_HOPPER_STATUS = "A6"
        Public Const ENABLE_HOPPER = "A4"
        Public Const TEST_HOPPER = "A3"
        Public Const REQUEST_CIPHER_KEY = "A0"

        ''' <summary>
        ''' These are hexadecimal too, so "86" is header 134, not eighty-six.
        ''' </summary>
        Public Const DISPENSE_HOPPER_VALUE = "86"
        Public Const REQUEST_HOPPER_POLLING_VALUE = "85"
        Public Const EMERGENCY_STOP_VALUE = "84"
        Public Const INDEXED_HOPPER_DISPENSE_COUNT = "82"

        ''' <summary>
        ''' "19" is hex, so the header sent is 25, not nineteen. A conversion that reads it as
        ''' decimal would send the wrong byte.
        ''' </summary>
        Public Const EMPTY_HOPPER = "19"

        ''' <summary>
        ''' The lowest headers, "04" down to "01", are kept with leading zeros so every constant
        ''' stays exactly two characters long.
        ''' </summary>
        Public Const REQ_COMMS_REV = "04"
        Public Const CLEAR_COMMS_ST_VAR = "03"
        Public Const REQ_COMMS_ST_VAR = "02"
        Public Const RESET_DEVICE = "01"

    End Class

End Module
