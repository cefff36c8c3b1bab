using System;
using System.Collections.Generic;
using System.Linq;

namespace calravia.common.OpenManager
{

    // Contains a description of all OPEN commands, which subset implies two classification:
    // -Gateway: to attract/answer calls from/to remote units
    // -VEDO: VDE switchboard management


    // OPEN frame string representation                                 -> CODIFICA OUT                          -> PARSE openObject  
    // *WHO*WHAT*WHERE##                                                   *6*21*58##                         WHO,WHAT,WHERE,OpenType.BASIC
    // *#WHO*[WHERE]*DIMENSION*[VALUE,..]##                                                                    WHO,WHERE,DIMENSION,OpenType.DIMENSIONS_REQUEST_RX
    // *#WHO*[WHERE]*DIMENSION##                                          *#13*2*36##                         WHO,WHERE,DIMENSION,OpenType.DIMENSIONS_REQUEST_TX

    public class OpenParser
    {
        // Setting public members to Empty String (the value of string.Empty) makes possible to decode response messages that do not
        // address any specific device but all of them:
        // For example a gateway *5*20*##

        private OpenType _openType;
        private List<string> _values = new List<string>();  // for WRITE_DIMENSIONS and probably DIMENSIONS_REQUEST_RX
        private WHO _who = WHO.UNDEFINED;
        private string _what = string.Empty;
        private string _where = string.Empty;
        private string _when = string.Empty;
        private string _piAddr = string.Empty;
        private string _peAddr = string.Empty;
        private VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND _kind = VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND.undefined;
        private VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE _mmtype = VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE.undefined;

        /// <summary>
        /// Builds an OPEN frame from a template such as "*6*{0}*{1}##" and its arguments.
        /// </summary>
        public static string BuildOPEN(string open, string[] args)
        {
            // Fills the {0}, {1}... placeholders of the template in order. A placeholder index
            // beyond the length of args throws a FormatException.
            return string.Format(open, args);
        }

        /// <summary>
        /// Splits one text frame into WHO, WHAT and WHERE and, for some families, the call details
        /// or the dimension. WHO must be a known name or a number, and at least three '*'-separated
        /// chunks are needed, otherwise an exception is thrown.
        /// </summary>
        public bool Parse(string open)
        {
            // Resets the fields that every frame sets, so a failed parse does not leave the
            // previous frame's WHO, WHAT or WHERE in place.
            _openType = OpenType.UNDEFINED;
            _who = WHO.UNDEFINED;
            _what = string.Empty;
            _where = string.Empty;
            _when = string.Empty;
            // A new list is created rather than cleared, so a list returned earlier by GetValues
            // keeps its old contents.
            _values = new List<string>();

            try
            {
                // Il resto dell'applicazione legge questi messaggi senza i # iniziali e finali, quindi li togliamo
                if (open.StartsWith("*#"))
                {
                    // TrimStart removes every leading '*' and then every leading '#'. For example
                    // "*#13*2*36##" becomes "13*2*36##" before the trailing '#' characters go.
                    open = open.TrimStart('*');
                    open = open.TrimStart('#');
                } else {
                    // Any frame not starting with "*#" counts as BASIC, even one that is not well
                    // formed.
                    _openType = OpenType.BASIC;

                    // *who*what*where
                    open = open.TrimStart('*');
                }

                // Removes all trailing '#' characters. For example "*6*21*58##" ends as "6*21*58",
                // which splits into WHO 6, WHAT "21" and WHERE "58".
                open = open.TrimEnd('#');

                // Extract message chunks
                string[] openChunks = open.Split('*');

                // WHO
                _who = (WHO)Enum.Parse(typeof(WHO),openChunks[0]);

                // WHAT
                _what = openChunks[1];

                // DECODIFICA IN BASE A WHO
                switch (_who) {

                    // OVER IP
                    case WHO.VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP:
                        string[] openChunks2 = _what.Split('#');
                        // The first '#'-separated piece of WHAT selects the call command; the
                        // remaining pieces are read per command below. A numeric string outside
                        // the enum still parses here, so an unknown command falls through the
                        // switch without an exception.
                        VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT item = (VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT), openChunks2[0]);
                        switch (item)
                        {
                            case VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT.Autoswitching_request:
                            case VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT.Emitted_when_answering_to_a_call:
                                // for future implementation
                                break;
                            case VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT.Call_incoming_outgoing:
                                // Keeps only the command number in WHAT and drops the kind, media
                                // type and address that followed it.
                                _what = openChunks2[0];
                                // A call frame carries WHAT as command#kind#mmtype#address, so it
                                // must have at least four '#'-separated pieces or an
                                // IndexOutOfRangeException is thrown. For example "1#2#4#21" gives
                                // kind 2, mmtype 4 and PE address "21".
                                _kind = (VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND), openChunks2[1]);
                                _mmtype = (VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE), openChunks2[2]);
                                _peAddr = openChunks2[3];
                                _piAddr = openChunks[2];
                                // The WHERE value "4" is used as it stands. Any other value loses
                                // its first character, so "51" becomes "1", and an empty WHERE
                                // makes Substring(1) throw.
                                if (_piAddr != "4")
                                {
                                    _piAddr = _piAddr.Substring(1);
                                }
                                break;
                            case VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT.Closing_an_existing_call:
                            case VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT.The_device_is_busy:
                                _what = openChunks2[0];
                                _kind = (VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND), openChunks2[1]);
                                _mmtype = (VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE), openChunks2[2]);
                                // For closing and busy frames the address comes from the WHERE
                                // chunk, not from WHAT, and the PI address is left untouched.
                                _peAddr = openChunks[2];
                                break;
                        }
                        break;

                    // NR DIMENSIONS
                    case WHO.EXTERNAL_INTERFACE_DEVICES:
                        //*#13*2*36##                         WHO,WHERE,DIMENSION,OpenType.DIMENSIONS_REQUEST_TX
                        //        WHO = 13   Refers to external devices 2 wire to 100 Base T
                        //        WHERE = 2  it's always 2 for 13 devices
                        //        DIMENSION = 36 Identifies requets for indirizzo_MM
                        _nrOfDimensions = (EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS)Enum.Parse(typeof(EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS), openChunks[2]);

                        // A fourth chunk means the frame carries values after the dimension, so it
                        // is a response; three chunks mean a request. For example "*#13*2*36##"
                        // has three chunks and is a request.
                        if (openChunks.Length > 3)
                        {
                            _openType = OpenType.DIMENSIONS_REQUEST_RX;   // It's a respons
                        }
                        else
                        {
                            _openType = OpenType.DIMENSIONS_REQUEST_TX;   // It's a request
                        }

                        if (_nrOfDimensions == EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS.requestIntMMAddress && _openType == OpenType.DIMENSIONS_REQUEST_RX)
                        { 
                            // Only a response to dimension 36 carries the PI address, taken from
                            // the first value after the dimension.
                            _piAddr = openChunks[3];
                        }
                        break;


                    // VIDEO DOOR ENTRY SYSTEM
                    case WHO.VIDEO_DOOR_ENTRY_SYSTEM:
                        // Ignora i messaggi ad uso interno, che non portano a cose utili
                        VIDEO_DOOR_ENTRY_SYSTEM_WHAT e = (VIDEO_DOOR_ENTRY_SYSTEM_WHAT)Enum.Parse(typeof(VIDEO_DOOR_ENTRY_SYSTEM_WHAT), _what);
                        // Any other WHAT value for this family, including numbers outside the
                        // enum, goes on to the WHERE handling.
                        switch (e) {
                            case VIDEO_DOOR_ENTRY_SYSTEM_WHAT.internalUse:
                                // Returns before WHERE is read, so for these frames WHERE stays
                                // empty and the caller still gets true.
                                return true;
                        }
                        break;

                    // MULTIMEDIA
                    case WHO.MULTIMEDIA:
                        // for future implementation
                        break;
                }

                // *WHO*WHAT*WHERE##
                _where = openChunks[2];

                // When a fourth chunk exists it replaces WHERE. For a dimension response WHERE
                // then holds the first value rather than the address, and any further chunks are
                // dropped.
                if(openChunks.Length > 3)
                {
                    _where = openChunks[3];
                }
            }
            catch (Exception)
            {
                // Rethrows unchanged, so a malformed frame surfaces as the exception from
                // Enum.Parse or from array indexing, never as a false result.
                throw;
            }

            // The shown code has no path that returns false. Success means no exception was
            // thrown.
            return true;
        }

        public WHO GetWHO()
        {
            return _who;
        }

        public string GetWHAT()
        {
            return _what;
        }

        public string GetWHERE()
        {
            return _where;
        }

        public string GetWHEN()
        {
            return _when;
        }

        public OpenType GetOpenType()
        {
            return _openType;
        }

        public List<string> GetValues()
        {
            return _values;
        }

        public string GetPIAddr()
        {
            return _piAddr;
        }

        public string GetPEAddr()
        {
            return _peAddr;
        }

        public VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE GetMMType()
        {
            return _mmtype;
        }

        public VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND GetKind()
        {
            return _kind;
        }

        public EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS GetNrOfDimensions()
        {
            return _nrOfDimensions;
        }
        public enum OpenType
        {
            UNDEFINED,
            BASIC,                  // *WHO*WHAT*WHERE##
            STATUS_REQUEST,         // *#WHO*WHERE##
            DIMENSIONS_REQUEST_TX,  // *#WHO*WHERE*DIMENSION##
            DIMENSIONS_REQUEST_RX,  // *#WHO*WHERE*DIMENSION*[VALUE,..]##
            WRITE_DIMENSIONS,       // *#WHO*WHERE*#DIMENSION*[VALUE*VALUE*...]*#VALUE*[VALUE,..]##
        }

        public enum WHO
        {
            /// <summary>
            /// -1 never appears on the bus. It marks a parser that has not yet read a WHO.
            /// </summary>
            UNDEFINED = -1,
            SCENARIOS = 0,
            LIGHTING = 1,
            AUTOMATION_SYSTEMS = 2,
            APPLIANCES = 3,
            HEATING_ADJUSTMENT = 4,
            ALARMS = 5,
            VIDEO_DOOR_ENTRY_SYSTEM = 6,
            MULTIMEDIA = 7,
            VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP = 8,  // Per le VEDO over IP
            AUXILIARIES = 9,
            NAVIGATION = 10,
            ENERGY_DISTRIBUTION = 11,
            /// <summary>
            /// The diagnostic values are WHO numbers of 1000 or more, so they parse from the frame
            /// like any other WHO.
            /// </summary>
            DIAGNOSTIC_OF_LIGHTING_SYSTEM = 1001,
            DIAGNOSTIC_OF_HEATING_SYSTEM = 1004,
            DIAGNOSTIC_OF_DEVICE_SYSTEM = 1013,
            EXTERNAL_INTERFACE_DEVICES = 13,
            SPECIAL_COMMANDS = 14,
            // Indirizzamento home automation main unit command configuration and diagnostic
            HOME_AUTOMATION_MAIN_UNIT_COMMAND = 15,     // Linee
            SOUND_SYSTEM = 16,   // Linee
            HOME_AUTOMATION_MAIN_UNIT_MANAGEMENT = 17,  // Linee ubicazioni
            SERVICE_IDENTIFICATION = 99,
        }

        // FRAMES#IN#VEDO#OVER#IP
        // 1   Call incoming/outgoing 
        // 2   Emitted when answering to a call  
        // 3   Closing an existing call 
        // 4   Auto-switching request  
        // 5   Request of a switchboard call (this command doesn't produce an OpenMsg but it remains for backward compatibility)
        // 6   Switching from an External unit to another 
        // 7   Initiating a call transfer  
        // 8   Let two devices pending to speak together 
        // 9   Call from External Unit (this command doesn't produce an OpenMsg but it remains for backward compatibility) 
        // 10  Start of programming session  
        // 11  Confirmation that a programming session has begun 
        // 12  Stop a programming session 
        // 13  Delete the complete list  
        // 14  List deletion completed 
        // 15  The device is busy  
        // 16  Request of a complete list 
        // 17  Cancel a previos call request 
        // 18  Resume a session previously hold  
        // 19  Activate a lock actuator 
        // 20  Release a lock actuator 
        // 21  Activate a staicase light actuator  
        // 22  Release a staicase light actuator 
        // 23  Panic alarm message 
        // 24  Hold an out/in going session  
        // 25  Closing an existing call (dued to a timeout) 
        // 26  Closing an existing call (because another device answered to the call)  
        // 27  Closing an existing call (because a call was cancelled)  
        // 28  Closing an existing call (because a device hungs up) 
        // 29  An external unit is in DAY state (set an external unit in DAY state) 
        // 30  An external unit is in NIGHT state (set an external unit in NIGHT state)  
        // 31  Register an external unit (2-wire interface) to a switchboard for DAY/NIGHT notifications  
        // 32  For internal use only 
        // 33  OK, to procede with call 
        // 36  Stop video trasmission/reception 
        // 37  Request external units presence 
        // 38  Closing an existing call (dued to a time out but another device will queue) 
        // 39  Confirmation to a previous call end 
        // 40  Rearm the timeout session of devices on the bus 
        // 41  Confirmation between bt_avserver and bt_video  
        // 42  Confirmation between bt_av_server and bt_video  
        // 43  Confirmation to a previous call 
        // 44  Confirmation to a previous call transfer 
        // 45  Confirmation to a previous holdon 
        // 46  Confirmation to a previous resume 
        // 47  Signal of transfer an outgoing session  
        // 48  Signal of an incoming call transfer  
        // 49  External Unit Activation 
        public enum VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_WHAT
        {
            undefined = -1,
            Call_incoming_outgoing = 1,
            Emitted_when_answering_to_a_call = 2,
            Closing_an_existing_call = 3,
            Autoswitching_request = 4,
            Request_of_a_switchboard_call = 5,
            Switching_from_an_External_unit_to_another = 6,
            Initiating_a_call_transfer = 7,
            Let_two_devices_pending_to_speak_together = 8,
            Call_from_External_Unit = 9,
            Start_of_programming_session = 10,
            Confirmation_that_a_programming_session_has_begun = 11,
            Stop_a_programming_session = 12,
            Delete_the_complete_list = 13,
            List_deletion_completed = 14,
            The_device_is_busy = 15,
            Request_of_a_complete_list = 16,
            Cancel_a_previos_call_request = 17,
            Resume_a_session_previously_hold = 18,
            Activate_a_lock_actuator = 19,
            Release_a_lock_actuator = 20,
            Activate_a_staicase_light_actuator = 21,
            Release_a_staicase_light_actuator = 22,
            Panic_alarm_message = 23,
            Hold_an_out_in_going_session = 24,
            Closing_an_existing_call_dued_to_a_timeout = 25,
            Closing_an_existing_call_because_another_device_answered_to_the_call = 26,
            Closing_an_existing_call_because_a_call_was_cancelled = 27,
            Closing_an_existing_call_because_a_device_hungs_up = 28,
            An_external_unit_is_in_DAY_state_set_an_external_unit_in_DAY_state = 29,
            An_external_unit_is_in_NIGHT_state_set_an_external_unit_in_NIGHT_state = 30,
            Register_an_external_unit_2_wire_interface_to_a_switchboard_for_DAY_NIGHT_notifications = 31,
            For_internal_use_only = 32,
            OK_to_procede_with_call = 33,
            Stop_video_trasmission_reception = 36,
            Request_external_units_presence = 37,
            Closing_an_existing_call_dued_to_a_time_out_but_another_device_will_queue = 38,
            Confirmation_to_a_previous_call_end= 39,
            Rearm_the_timeout_session_of_devices_on_the_bus = 40,
            Confirmation_between_bt_avserver_and_bt_video = 41,
            Confirmation_between_bt_av_server_and_bt_video = 42,
            Confirmation_to_a_previous_call = 43,
            Confirmation_to_a_previous_call_transfer = 44,
            Confirmation_to_a_previous_holdon = 45,
            Confirmation_to_a_previous_resume = 46,
            Signal_of_transfer_an_outgoing_session = 47,
            Signal_of_an_incoming_call_transfer = 48,
            External_Unit_Activation = 49,
        }
        // For items that needs a kind field associated (vedo items)
        public enum VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND
        {
            undefined = -1,
            VideoDoorEntrySystem_Call_with_ringing_n1 = 1,
            VideoDoorEntrySystem_Call_with_ringing_n2 = 2,
            VideoDoorEntrySystem_Call_with_ringing_n3 = 3,
            VideoDoorEntrySystem_Call_with_ringing_n4 = 4,
            VideoDoorEntrySystem_AutoSwitching_Call = 5
        }
        // For items that needs a mm type associated (vedo items)
        public enum VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE
        {
            undefined = -1,
            No_Video_and_no_Audio = 1,
            Audio_but_not_Video = 2,
            Video_but_not_Audio = 3,
            Video_and_Audio = 4
        }

        public enum VIDEO_DOOR_ENTRY_SYSTEM_WHAT
        {
            // not specified
            undefined = -1,

            /// <summary>
            /// Frames with this WHAT are accepted but not decoded further.
            /// </summary>
            internalUse = 20,   // enabled when Studio C and C2 viewed at the same time
        }

        // Requests
        // 0    scenarios
        // 1    lighting
        // 2    automation systems
        // 3    appliances
        // 4    heating adjustment
        // 5    alarms
        // 6    Switchboard number 1
        // 7    multimedia
        // 8    Video Door Entry Systems Over Ip
        // 9    auxiliaries (Installation and enabling questions only)
        // 10   navigation
        // 11   energy distribution
        // 13   external interface devices 2 wire to 100 Base T
        // 14   special commands (Remote test of the installation)
        // 15   indirizzamento home automation main unit command configuration and diagnostic
        // 17   Indirizzamento Home Automation Main Unit
        // 99   service identification
    
        // Diagnostics  
        // 1001 Diagnostic request message for lighting system
        // 1004 Diagnostic request message for thermoregulation
        // 1013 Diagnostic request message for device system
        private EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS _nrOfDimensions       = EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS.undefined;
        public enum EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS
        {
            undefined = -1,
            /// <summary>
            /// Dimension 36 is the one whose response carries the PI address.
            /// </summary>
            requestIntMMAddress = 36,
        }
    }
}
