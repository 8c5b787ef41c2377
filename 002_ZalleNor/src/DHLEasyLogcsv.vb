' Writes one shipment order from a DataRow into a semicolon-separated CSV file with a fixed header
' row. Openfile must run first: it creates the folder and the shared StreamWriter. WriteOrder then
' writes the header and one data row and closes that writer, so each Openfile serves exactly one
' WriteOrder. Client-specific values come from entries in main.selectedProfile.Specialcodestring
' when the profile's Specialcode contains "1004". Country names are turned into codes by
' GetIsoCode using the built-in country table. Problems are reported through the Message event
' with German text and a log icon.
Imports System.IO

Public Class DHLEasyLogcsv
    ''' <summary>
    ''' The second argument holds a time of day in Openfile (with "Error 1205" appended when the
    ''' file cannot be opened) and is empty in every other method.
    ''' </summary>
    Public Event Message(ByVal text As String, ByVal zeile As String, ByVal icon As frmMain.LogIcons)
    ''' <summary>
    ''' Assigned by Openfile and closed by WriteOrder on both its success and error paths, so it is
    ''' usable only between one Openfile and the following WriteOrder.
    ''' </summary>
    Private stream As StreamWriter
    ''' <summary>
    ''' Each value is the field index within a semicolon-split isocodes row, where index 0 is the
    ''' German country name; for example ISO_3166_ALPHA_3 = 2 selects "AUT" from
    ''' "Österreich;AT;AUT;40;...".
    ''' </summary>
    Enum isocode
        ISO_3166_ALPHA_2 = 1
        ISO_3166_ALPHA_3 = 2
        ISO_3166_numerisch = 3
        tld = 4
        IOC = 5
        ISO_3166_2 = 6
        UN_LOCODE = 7
    End Enum


    'Standardwerte
    Private isocodes() As String = {
            "Afghanistan;AF;AFG;4;.af;AFG;AF;AF",
            "Ägypten;EG;EGY;818;.eg;EGY;EG;EG",
            "Aland;AX;ALA;248;.ax;;;",
            "Albanien;AL;ALB;8;.al;ALB;AL;AL",
            "Algerien;DZ;DZA;12;.dz;ALG;DZ;DZ",
            "Amerikanisch-Samoa;AS;ASM;16;.as;ASA;AS;AS",
            "Amerikanische Jungferninseln;VI;VIR;850;.vi;ISV;VI;VI",
            "Andorra;AD;AND;20;.ad;AND;AD;AD",
            "Angola;AO;AGO;24;.ao;ANG;AO;AO",
            "Anguilla;AI;AIA;660;.ai;;AI;AI",
            "Antarktika;AQ;ATA;10;.aq;;AQ;AQ",
            "Antigua und Barbuda;AG;ATG;28;.ag;ANT;AG;AG",
            "Äquatorialguinea;GQ;GNQ;226;.gq;GEQ;GQ;GQ",
            "Argentinien;AR;ARG;32;.ar;ARG;AR;AR",
            "Armenien;AM;ARM;51;.am;ARM;AM;AM",
            "Aruba;AW;ABW;533;.aw;ARU;AW;AW",
            "Ascension;AC;ASC;;.ac;;;",
            "Aserbaidschan;AZ;AZE;31;.az;AZE;AZ;AZ",
            "Äthiopien;ET;ETH;231;.et;ETH;ET;ET",
            "Australien;AU;AUS;36;.au;AUS;AU;AU",
            "Bahamas;BS;BHS;44;.bs;BAH;BS;BS",
            "Bahrain;BH;BHR;48;.bh;BRN;BH;BH",
            "Bangladesch;BD;BGD;50;.bd;BAN;BD;BD",
            "Barbados;BB;BRB;52;.bb;BAR;BB;BB",
            "Belarus;BY;BLR;112;.by;BLR;BY;BY",
            "Belgien;BE;BEL;56;.be;BEL;BE;BE",
            "Belize;BZ;BLZ;84;.bz;BIZ;BZ;BZ",
            "Benin;BJ;BEN;204;.bj;BEN;BJ;BJ",
            "Bermuda;BM;BMU;60;.bm;BER;BM;BM",
            "Bhutan;BT;BTN;64;.bt;BHU;BT;BT",
            "Bolivien;BO;BOL;68;.bo;BOL;BO;BO",
            "Bonaire, Sint Eustatius und Saba (Niederlande);BQ;BES;535;;;BQ;",
            "Bosnien und Herzegowina;BA;BIH;70;.ba;BIH;BA;BA",
            "Botswana;BW;BWA;72;.bw;BOT;BW;BW",
            "Bouvetinsel;BV;BVT;74;.bv;;BV;",
            "Brasilien;BR;BRA;76;.br;BRA;BR;BR",
            "Britische Jungferninseln;VG;VGB;92;.vg;IVB;VG;VG",
            "Britisches Territorium im Indischen Ozean;IO;IOT;86;.io;;IO;IO",
            "Brunei Darussalam;BN;BRN;96;.bn;BRU;BN;BN",
            "Bulgarien;BG;BGR;100;.bg;BUL;BG;BG",
            "Burkina Faso;BF;BFA;854;.bf;BUR;BF;BF",
            "Burma (jetzt Myanmar);BU;BUR;104;.mm;;;",
            "Burundi;BI;BDI;108;.bi;BDI;BI;BI",
            "Ceuta, Melilla;EA[1];;;;;;",
            "Chile;CL;CHL;152;.cl;CHI;CL;CL",
            "China, Volksrepublik;CN;CHN;156;.cn;CHN;CN;CN",
            "Clipperton (reserviert für ITU);CP[1];CPT;;;;;",
            "Cookinseln;CK;COK;184;.ck;COK;CK;CK",
            "Costa Rica;CR;CRI;188;.cr;CRC;CR;CR",
            "Côte d´Ivoire (Elfenbeinküste);CI;CIV;384;.ci;CIV;CI;CI",
            "Curaçao;CW;CUW;531;.cw;;CW;",
            "Dänemark;DK;DNK;208;.dk;DEN;DK;DK",
            "Deutsche Demokratische Republik (historisch);DD;;;.dd;GDR;DD;DD",
            "Deutschland;DE;DEU;276;.de;GER;DE;DE",
            "Diego Garcia (reserviert für ITU);DG;DGA;;;;;",
            "Dominica;DM;DMA;212;.dm;DMA;DM;DM",
            "Dominikanische Republik;DO;DOM;214;.do;DOM;DO;DO",
            "Dschibuti;DJ;DJI;262;.dj;DJI;DJ;DJ",
            "Ecuador;EC;ECU;218;.ec;ECU;EC;EC",
            "El Salvador;SV;SLV;222;.sv;ESA;SV;SV",
            "England;GB;GBR;826;.uk;GBR;GB;GB",
            "Eritrea;ER;ERI;232;.er;ERI;ER;ER",
            "Estland;EE;EST;233;.ee;EST;EE;EE",
            "Europäische Gemeinschaft;CE;CEE;;;;;",
            "Europäische Union;EU;;;.eu;;;",
            "Falklandinseln;FK;FLK;238;.fk;;FK;FK",
            "Färöer;FO;FRO;234;.fo;FRO;FO;FO",
            "Fidschi;FJ;FJI;242;.fj;FIJ;FJ;FJ",
            "Finnland;FI;FIN;246;.fi;FIN;FI;FI",
            "Frankreich;FR;FRA;250;.fr;FRA;FR;FR",
            "France métropolitaine;FX;FXX;249;;;;",
            "Französisch-Guayana;GF;GUF;254;.gf;;GF;GF",
            "Französisch-Polynesien;PF;PYF;258;.pf;;PF;PF",
            "Französische Süd- und Antarktisgebiete;TF;ATF;260;.tf;;TF;",
            "Gabun;GA;GAB;266;.ga;GAB;GA;GA",
            "Gambia;GM;GMB;270;.gm;GAM;GM;GM",
            "Germany;DE;DEU;276;.de;GER;DE;DE",
            "Georgien;GE;GEO;268;.ge;GEO;GE;GE",
            "Ghana;GH;GHA;288;.gh;GHA;GH;GH",
            "Gibraltar;GI;GIB;292;.gi;;GI;GI",
            "Grenada;GD;GRD;308;.gd;GRN;GD;GD",
            "Griechenland;GR;GRC;300;.gr;GRE;GR;GR",
            "Grönland;GL;GRL;304;.gl;;GL;GL",
            "Großbritannien;GB;GBR;826;.uk;GBR;GB;GB",
            "Guadeloupe;GP;GLP;312;.gp;;GP;GP",
            "Guam;GU;GUM;316;.gu;GUM;GU;GU",
            "Guatemala;GT;GTM;320;.gt;GUA;GT;GT",
            "Guernsey (Kanalinsel);GG;GGY;831;.gg;;GG;",
            "Guinea;GN;GIN;324;.gn;GUI;GN;GN",
            "Guinea-Bissau;GW;GNB;624;.gw;GBS;GW;GW",
            "Guyana;GY;GUY;328;.gy;GUY;GY;GY",
            "Haiti;HT;HTI;332;.ht;HAI;HT;HT",
            "Heard und McDonaldinseln;HM;HMD;334;.hm;;HM;HM",
            "Honduras;HN;HND;340;.hn;HON;HN;HN",
            "Hongkong;HK;HKG;344;.hk;HKG;HK;HK",
            "Indien;IN;IND;356;.in;IND;IN;IN",
            "Indonesien;ID;IDN;360;.id;INA;ID;ID",
            "Insel Man;IM;IMN;833;.im;;IM;",
            "Irak;IQ;IRQ;368;.iq;IRQ;IQ;IQ",
            "Iran, Islamische Republik;IR;IRN;364;.ir;IRI;IR;IR",
            "Irland;IE;IRL;372;.ie;IRL;IE;IE",
            "Island;IS;ISL;352;.is;ISL;IS;IS",
            "Israel;IL;ISR;376;.il;ISR;IL;IL",
            "Italien;IT;ITA;380;.it;ITA;IT;IT",
            "Jamaika;JM;JAM;388;.jm;JAM;JM;JM",
            "Japan;JP;JPN;392;.jp;JPN;JP;JP",
            "Jemen;YE;YEM;887;.ye;YEM;YE;YE",
            "Jersey (Kanalinsel);JE;JEY;832;.je;;JE;",
            "Jordanien;JO;JOR;400;.jo;JOR;JO;JO",
            "Jugoslawien;YU;YUG;891;.yu;YUG;YU;",
            "Kaimaninseln;KY;CYM;136;.ky;CAY;KY;KY",
            "Kambodscha;KH;KHM;116;.kh;CAM;KH;KH",
            "Kamerun;CM;CMR;120;.cm;CMR;CM;CM",
            "Kanada;CA;CAN;124;.ca;CAN;CA;CA",
            "Kanarische Inseln;IC;;;;;;",
            "Kap Verde;CV;CPV;132;.cv;CPV;CV;CV",
            "Kasachstan;KZ;KAZ;398;.kz;KAZ;KZ;KZ",
            "Katar;QA;QAT;634;.qa;QAT;QA;QA",
            "Kenia;KE;KEN;404;.ke;KEN;KE;KE",
            "Kirgisistan;KG;KGZ;417;.kg;KGZ;KG;KG",
            "Kiribati;KI;KIR;296;.ki;KIR;KI;KI",
            "Kokosinseln;CC;CCK;166;.cc;;CC;CC",
            "Kolumbien;CO;COL;170;.co;COL;CO;CO",
            "Komoren;KM;COM;174;.km;COM;KM;KM",
            "Kongo, Demokratische Republik (ehem. Zaire);CD;COD;180;.cd;COD;CD;CD",
            "Republik Kongo;CG;COG;178;.cg;CGO;CG;CG",
            "Korea, Demokratische Volksrepublik (Nordkorea);KP;PRK;408;.kp;PRK;KP;KP",
            "Korea, Republik (Südkorea);KR;KOR;410;.kr;KOR;KR;KR",
            "Kosovo;;;;;;;",
            "Kroatien;HR;HRV;191;.hr;CRO;HR;HR",
            "Kuba;CU;CUB;192;.cu;CUB;CU;CU",
            "Kuwait;KW;KWT;414;.kw;KUW;KW;KW",
            "Laos, Demokratische Volksrepublik;LA;LAO;418;.la;LAO;LA;LA",
            "Lesotho;LS;LSO;426;.ls;LES;LS;LS",
            "Lettland;LV;LVA;428;.lv;LAT;LV;LV",
            "Libanon;LB;LBN;422;.lb;LIB;LB;LB",
            "Liberia;LR;LBR;430;.lr;LBR;LR;LR",
            "Libyen;LY;LBY;434;.ly;LBA;LY;LY",
            "Liechtenstein;LI;LIE;438;.li;LIE;LI;LI",
            "Litauen;LT;LTU;440;.lt;LTU;LT;LT",
            "Luxemburg;LU;LUX;442;.lu;LUX;LU;LU",
            "Macau;MO;MAC;446;.mo;;MO;MO",
            "Madagaskar;MG;MDG;450;.mg;MAD;MG;MG",
            "Malawi;MW;MWI;454;.mw;MAW;MW;MW",
            "Malaysia;MY;MYS;458;.my;MAS;MY;MY",
            "Malediven;MV;MDV;462;.mv;MDV;MV;MV",
            "Mali;ML;MLI;466;.ml;MLI;ML;ML",
            "Malta;MT;MLT;470;.mt;MLT;MT;MT",
            "Marokko;MA;MAR;504;.ma;MAR;MA;MA",
            "Marshallinseln;MH;MHL;584;.mh;MHL;MH;MH",
            "Martinique;MQ;MTQ;474;.mq;;MQ;MQ",
            "Mauretanien;MR;MRT;478;.mr;MTN;MR;MR",
            "Mauritius;MU;MUS;480;.mu;MRI;MU;MU",
            "Mayotte;YT;MYT;175;.yt;;YT;YT",
            "Mazedonien;MK;MKD;807;.mk;MKD;MK;MK",
            "Mexiko;MX;MEX;484;.mx;MEX;MX;MX",
            "Mikronesien;FM;FSM;583;.fm;FSM;FM;FM",
            "Moldawien (Republik Moldau);MD;MDA;498;.md;MDA;MD;MD",
            "Monaco;MC;MCO;492;.mc;MON;MC;MC",
            "Mongolei;MN;MNG;496;.mn;MGL;MN;MN",
            "Montenegro;ME;MNE;499;.me;MNE;ME;ME",
            "Montserrat;MS;MSR;500;.ms;;MS;MS",
            "Mosambik;MZ;MOZ;508;.mz;MOZ;MZ;MZ",
            "Myanmar (Burma);MM;MMR;104;.mm;MYA;MM;MM",
            "Namibia;NA;NAM;516;.na;NAM;NA;NA",
            "Nauru;NR;NRU;520;.nr;NRU;NR;NR",
            "Nepal;NP;NPL;524;.np;NEP;NP;NP",
            "Neukaledonien;NC;NCL;540;.nc;;NC;NC",
            "Neuseeland;NZ;NZL;554;.nz;NZL;NZ;NZ",
            "Neutrale Zone (Saudi-Arabien und Irak bis 1993);NT;NTZ;536;;;;",
            "Nicaragua;NI;NIC;558;.ni;NCA;NI;NI",
            "Niederlande;NL;NLD;528;.nl;NED;NL;NL",
            "Niederl„ndische Antillen (ehemalig);AN;ANT;530;.an;AHO;AN;AN",
            "Niger;NE;NER;562;.ne;NIG;NE;NE",
            "Nigeria;NG;NGA;566;.ng;NGR;NG;NG",
            "Niue;NU;NIU;570;.nu;;NU;NU",
            "Nördliche Marianen;MP;MNP;580;.mp;;MP;MP",
            "Nordzypern;;;;;;;",
            "Norfolkinsel;NF;NFK;574;.nf;;NF;NF",
            "Norwegen;NO;NOR;578;.no;NOR;NO;NO",
            "Oman;OM;OMN;512;.om;OMA;OM;OM",
            "Österreich;AT;AUT;40;.at;AUT;AT;AT",
            "Osttimor (Timor-Leste);TL (TP[2]);TLS (TMP[2]);626;.tl (.tp[2]);TLS;TL;TL",
            "Pakistan;PK;PAK;586;.pk;PAK;PK;PK",
            "Staat Pal„stina[5];PS;PSE;275;.ps;PLE;PS;",
            "Palau;PW;PLW;585;.pw;PLW;PW;PW",
            "Panama;PA;PAN;591;.pa;PAN;PA;PA",
            "Papua-Neuguinea;PG;PNG;598;.pg;PNG;PG;PG",
            "Paraguay;PY;PRY;600;.py;PAR;PY;PY",
            "Peru;PE;PER;604;.pe;PER;PE;PE",
            "Philippinen;PH;PHL;608;.ph;PHI;PH;PH",
            "Pitcairninseln;PN;PCN;612;.pn;;PN;PN",
            "Polen;PL;POL;616;.pl;POL;PL;PL",
            "Portugal;PT;PRT;620;.pt;POR;PT;PT",
            "Puerto Rico;PR;PRI;630;.pr;PUR;PR;PR",
            "Réunion;RE;REU;638;.re;;RE;RE",
            "Ruanda;RW;RWA;646;.rw;RWA;RW;RW",
            "Rumänien;RO;ROU;642;.ro;ROU;RO;RO",
            "Russische Föderation;RU;RUS;643;.ru;RUS;RU;RU",
            "Salomonen;SB;SLB;90;.sb;SOL;SB;SB",
            "Saint-Barth‚lemy;BL;BLM;652;.bl;;BL;",
            "Saint-Martin (franz. Teil);MF;MAF;663;.mf;;MF;",
            "Sambia;ZM;ZMB;894;.zm;ZAM;ZM;ZM",
            "Samoa;WS;WSM;882;.ws;SAM;WS;WS",
            "San Marino;SM;SMR;674;.sm;SMR;SM;SM",
            "São Tom‚ und Pr¡ncipe;ST;STP;678;.st;STP;ST;ST",
            "Saudi-Arabien;SA;SAU;682;.sa;KSA;SA;SA",
            "Schweden;SE;SWE;752;.se;SWE;SE;SE",
            "Schweiz;CH;CHE;756;.ch;SUI;CH;CH",
            "Senegal;SN;SEN;686;.sn;SEN;SN;SN",
            "Serbien;RS;SRB;688;.rs;SRB;RS;RS",
            "Serbien und Montenegro;CS;SCG;891;.yu;SCG;CS;",
            "Seychellen;SC;SYC;690;.sc;SEY;SC;SC",
            "Sierra Leone;SL;SLE;694;.sl;SLE;SL;SL",
            "Simbabwe;ZW;ZWE;716;.zw;ZIM;ZW;ZW",
            "Singapur;SG;SGP;702;.sg;SIN;SG;SG",
            "Sint Maarten (niederl. Teil);SX;SXM;534;;;SX;",
            "Slowakei;SK;SVK;703;.sk;SVK;SK;SK",
            "Slowenien;SI;SVN;705;.si;SLO;SI;SI",
            "Somalia;SO;SOM;706;.so;SOM;SO;SO",
            "Spanien;ES;ESP;724;.es;ESP;ES;ES",
            "Sri Lanka;LK;LKA;144;.lk;SRI;LK;LK",
            "St. Helena;SH;SHN;654;.sh;;SH;SH",
            "St. Kitts und Nevis;KN;KNA;659;.kn;SKN;KN;KN",
            "St. Lucia;LC;LCA;662;.lc;LCA;LC;LC",
            "Saint-Pierre und Miquelon;PM;SPM;666;.pm;;PM;PM",
            "St. Vincent und die Grenadinen;VC;VCT;670;.vc;VIN;VC;VC",
            "Südafrika;ZA;ZAF;710;.za;RSA;ZA;ZA",
            "Sudan;SD;SDN;729;.sd;SUD;SD;SD",
            "Südgeorgien und die Südlichen Sandwichinseln;GS;SGS;239;.gs;;GS;GS",
            "Südsudan;SS;SSD;728;.ss;;SS;",
            "Suriname;SR;SUR;740;.sr;SUR;SR;SR",
            "Svalbard und Jan Mayen;SJ;SJM;744;.sj;;SJ;SJ",
            "Swasiland;SZ;SWZ;748;.sz;SWZ;SZ;SZ",
            "Syrien, Arabische Republik;SY;SYR;760;.sy;SYR;SY;SY",
            "Tadschikistan;TJ;TJK;762;.tj;TJK;TJ;TJ",
            "Republik China (Taiwan);TW;TWN;158;.tw;TPE;TW;TW",
            "Tansania, Vereinigte Republik;TZ;TZA;834;.tz;TAN;TZ;TZ",
            "Thailand;TH;THA;764;.th;THA;TH;TH",
            "Togo;TG;TGO;768;.tg;TOG;TG;TG",
            "Tokelau;TK;TKL;772;.tk;;TK;TK",
            "Tonga;TO;TON;776;.to;TGA;TO;TO",
            "Trinidad und Tobago;TT;TTO;780;.tt;TRI;TT;TT",
            "Tristan da Cunha;TA;TAA;;;;;",
            "Tschad;TD;TCD;148;.td;CHA;TD;TD",
            "Tschechien;CZ;CZE;203;.cz;CZE;CZ;CZ",
            "Tschechoslowakei;CS;CSK;200;.cs;TCH;CS;",
            "Tunesien;TN;TUN;788;.tn;TUN;TN;TN",
            "Türkei;TR;TUR;792;.tr;TUR;TR;TR",
            "Turkmenistan;TM;TKM;795;.tm;TKM;TM;TM",
            "Turks- und Caicosinseln;TC;TCA;796;.tc;;TC;TC",
            "Tuvalu;TV;TUV;798;.tv;TUV;TV;TV",
            "UdSSR;SU;SUN;810;.su;URS;;",
            "Uganda;UG;UGA;800;.ug;UGA;UG;UG",
            "Ukraine;UA;UKR;804;.ua;UKR;UA;UA",
            "Ungarn;HU;HUN;348;.hu;HUN;HU;HU",
            "United States Minor Outlying Islands;UM;UMI;581;.um;;UM;UM",
            "Uruguay;UY;URY;858;.uy;URU;UY;UY",
            "USA;US;USA;840;.us;USA;US;US",
            "Usbekistan;UZ;UZB;860;.uz;UZB;UZ;UZ",
            "Vanuatu;VU;VUT;548;.vu;VAN;VU;VU",
            "Vatikanstadt;VA;VAT;336;.va;;VA;VA",
            "Venezuela;VE;VEN;862;.ve;VEN;VE;VE",
            "Vereinigte Arabische Emirate;AE;ARE;784;.ae;UAE;AE;AE",
            "Vereinigte Staaten von Amerika;US;USA;840;.us;USA;US;US",
            "Vereinigtes Königreich Großbritannien und Nordirland;GB;GBR;826;.uk;GBR;GB;GB",
            "Vietnam;VN;VNM;704;.vn;VIE;VN;VN",
            "Wallis und Futuna;WF;WLF;876;.wf;;WF;WF",
            "Weihnachtsinsel;CX;CXR;162;.cx;;CX;CX",
            "Westsahara;EH;ESH;732;.eh;;EH;EH",
            "Zaire;ZR;ZAR;180;;;;",
            "Zentralafrikanische Republik;CF;CAF;140;.cf;CAF;CF;CF",
            "Zypern;CY;CYP;196;.cy;CYP;CY;CY"}

    ''' <summary>
    ''' Returns True once the writer exists. Returns False, after raising Message, if either the
    ''' directory or the file cannot be created, and in that case stream is left unchanged.
    ''' </summary>
    Public Function Openfile(ByVal folder As String, ByVal file As String) As Boolean
        ' Ensures that folder & file forms a path, e.g. "C:\out" and "a.csv" become
        ' "C:\out\a.csv".
        If Not folder.EndsWith("\") Then folder = folder & "\"
        Try
            ' CreateDirectory also creates missing parent folders and does nothing if the folder
            ' already exists.
            Directory.CreateDirectory(folder)
        Catch ex As Exception
            RaiseEvent Message("EasyLog Fehler beim Erstellen des Verszeichnisses, Error 1204 " & folder, Now.ToString("HH:mm:ss"), frmMain.LogIcons.Error)
            Return False
        End Try
        Try
            ' Append = False overwrites an existing file instead of adding to it. The text is
            ' written in the system's default encoding.
            stream = New StreamWriter(folder & file, False, System.Text.Encoding.Default)
            Return True
        Catch
            RaiseEvent Message("EasyLog Fehler beim Öffnen der Datei " & file, Now.ToString("HH:mm:ss") & " Error 1205", frmMain.LogIcons.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Closes the writer from Openfile; WriteOrder closes the stream itself and does not call this
    ''' method.
    ''' </summary>
    Private Function Close() As Boolean
        stream.Close()
    End Function
    ''' <summary>
    ''' Builds one data row of 22 semicolon-separated fields to match the 22 header names. Columns
    ''' are matched only by position, so adding, removing or reordering a field shifts every later
    ''' column.
    ''' </summary>
    Public Sub WriteOrder(ByVal order As DataRow)
        Dim line As String = "POOL_REFNR;POOL_V_ABS_REFNR;POOL_V_MAND_REFNR;POOL_V_VERFAHREN;POOL_V_TEILNAHME;POOL_V_PRODUKT_CN;POOL_V_EXTRASLST;POOL_V_NN_WAEHRUNG;POOL_WERT_WAEHRUNG_ID;POOL_EMPF_NAME1;POOL_EMPF_NAME2;POOL_EMPF_PLZ;POOL_EMPF_ORT;POOL_EMPF_STRASSE;POOL_EMPF_HAUSNR;POOL_EMPF_TEL;POOL_EMPF_EMAIL;POOL_EMPF_AUSWEISART;POOL_EMPF_APARTNER;POOL_EMPF_LANDCODE;POOL_GEWICHT;POOL_ANZAHL_SENDUNGEN"
        ' The header is written outside the Try, so a failure here goes to the caller. If the data
        ' row later fails, the file keeps just this header.
        stream.WriteLine(line)
        Try
            ' The order number is always written first; an empty one only produces a warning and
            ' does not stop the row.
            line = order("BestellNr") & ";"
            If String.IsNullOrEmpty(order("BestellNr").ToString()) Then
                RaiseEvent Message("keine Bestellnummer im Lieferschein " & order("AuftragsNr") & " angegeben", "", frmMain.LogIcons.Exclamation)
            End If
            ' The company from main.lc.Company selects the profile entry; see GetPOOL_V_ABS_REFNR
            ' for how the value is found.
            line = line + GetPOOL_V_ABS_REFNR(main.lc.Company) & ";"
            line = line & "1;"
            ' GetIsoCode gives "DE" for an empty country (it defaults to Deutschland), for "de",
            ' and for names such as "Deutschland" or "Germany"; any other code gets 53. A lookup
            ' that fails throws and ends in the Catch below.
            If GetIsoCode(order("Anschrift_Land"), isocode.ISO_3166_ALPHA_2) = "DE" Then
                line = line & "1;"
            Else
                line = line & "53;"
            End If

            ' Passes the alpha-2 code so that GetPOOL_V_VERFAHREN can choose between the domestic
            ' and foreign column of the matching profile entry.
            line = line + GetPOOL_V_VERFAHREN(main.lc.Company, GetIsoCode(order("Anschrift_Land"), isocode.ISO_3166_ALPHA_2)) & ";"

            ' Same domestic/foreign split as above: 101 for DE and 5301 for everything else.
            If GetIsoCode(order("Anschrift_Land"), isocode.ISO_3166_ALPHA_2) = "DE" Then
                line = line & "101;"
            Else
                line = line & "5301;"
            End If
            ' Without special code 1004 only the separator is written, which keeps the later
            ' columns in place.
            If main.selectedProfile.Specialcode.Contains("1004") Then
                line = line + GetPOOL_V_EXTRASLST(main.lc.Company, GetIsoCode(order("Anschrift_Land"), isocode.ISO_3166_ALPHA_2)) & ";"
            Else
                line = line & ";"
            End If
            ' Both currency columns are fixed to EUR.
            line = line & "EUR;"
            line = line & "EUR;"
            ' Exactly two name fields are always emitted. Without Zusatz: no company gives
            ' "Vorname Name;;", and a company X gives "X;Vorname Name;". With Zusatz Z: "X;Z;", or
            ' "Vorname Name;Z;" when there is no company.
            If String.IsNullOrEmpty(order("Anschrift_Zusatz")) Then
                If String.IsNullOrEmpty(order("Anschrift_Firma")) Then
                    ' The double separator ends the first name field and writes an empty second
                    ' one in one step.
                    line = line & order("Anschrift_Vorname") & " " & order("Anschrift_Name") & ";;"
                Else
                    line = line & order("Anschrift_Firma") & ";"
                End If
                ' When a company fills the first name field, the contact person moves into the
                ' second.
                If Not String.IsNullOrEmpty(order("Anschrift_Firma")) Then
                    line = line & order("Anschrift_Vorname") & " " & order("Anschrift_Name") & ";"
                End If
            Else
                If String.IsNullOrEmpty(order("Anschrift_Firma")) Then
                    line = line & order("Anschrift_Vorname") & " " & order("Anschrift_Name") & ";"
                Else
                    line = line & order("Anschrift_Firma") & ";"
                End If
                ' Zusatz takes the second name field, so the person's name is dropped when a
                ' company is present.
                line = line & order("Anschrift_Zusatz") & ";"
            End If
            line = line & order("Anschrift_Plz") & ";"
            line = line & order("Anschrift_Ort") & ";"
            line = line & order("Anschrift_Strasse") & ";"
            line = line & order("Anschrift_HausNr") & ";"
            line = line & order("Anschrift_Tel1") & ";"
            ' Falls back to the customer record in FK_Kunde when the delivery address has no
            ' email. Single quotes in KundenNr are doubled so they cannot end the SQL string
            ' literal.
            If String.IsNullOrEmpty(order("Anschrift_Email")) Then
                line = line & main.lc.GetValue("SELECT Anschrift_Email FROM FK_Kunde WHERE KundenNr = '" & Replace(order("KundenNr").ToString(), "'", "''") & "'") & ";"
            Else
                line = line & order("Anschrift_Email") & ";"
            End If
            ' These two empty fields fill the ID-type and contact-partner columns, the 18th and
            ' 19th in the header.
            line = line & ";"
            line = line & ";"
            ' The country column always carries the alpha-2 code, even when the row holds a full
            ' country name.
            line = line & GetIsoCode(order("Anschrift_Land"), isocode.ISO_3166_ALPHA_2) & ";"
            ' The weight uses a comma as decimal separator: "0,1" under special code 1004,
            ' otherwise "0".
            If main.selectedProfile.Specialcode.Contains("1004") Then
                line = line & "0,1;"
            Else
                line = line & "0;"
            End If
            ' The last field has no trailing separator, so the row ends with field 22.
            line = line & "1"
            stream.WriteLine(line)
            ' Closing here means a second WriteOrder without a new Openfile writes its header to a
            ' closed writer and throws to the caller.
            stream.Close()
        Catch ex As Exception
            ' Any failure while building the row, including the "missing country code" exception,
            ' is shown by its text, and the partly built line is discarded. GetIsoCode has already
            ' raised its own message first, so that case produces two messages.
            RaiseEvent Message(ex.Message, "", frmMain.LogIcons.Error)
            stream.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Specialcodestring holds entries separated by ";" with fields separated by ",". For example,
    ''' the entry "x,12,a,R,VD,VI,EX" matches company "F12", because field 1 "12" equals "F12" with
    ''' its F characters trimmed.
    ''' </summary>
    Private Function GetPOOL_V_EXTRASLST(ByVal Mandant As String, ByVal country As String) As String
        If main.selectedProfile.Specialcode.Contains("1004") Then
            For Each line As String In Split(main.selectedProfile.Specialcodestring, ";")
                Dim infos() As String = Split(line, ",")
                ' Trim("F") removes every leading and trailing uppercase F, and the comparison is
                ' exact and case-sensitive. An entry without a comma has no infos(1), so reaching
                ' one throws IndexOutOfRangeException into WriteOrder's Catch. This includes the
                ' empty entry that a trailing ";" produces, if no earlier entry matched.
                If Mandant.Trim("F") = infos(1) Then
                    ' An entry needs at least 7 fields. Only domestic shipments get field 6 ("EX"
                    ' in the example); foreign ones get an empty value.
                    If infos.Length > 6 Then
                        Select Case country.ToLower
                            Case "de"
                                Return infos(6)
                            Case Else
                                Return ""
                        End Select

                    Else
                        ' The first matching entry decides the result, even when a later entry for
                        ' the same company is complete.
                        RaiseEvent Message("Keine Serviceleistung für Mandant " & Mandant & " hinterlegt", "", frmMain.LogIcons.Info)
                        Return ""
                    End If
                End If
            Next
        End If
        ' Reached when special code 1004 is off or no entry matches; the caller then writes an
        ' empty column.
        Return ""
    End Function

    ''' <summary>
    ''' Uses the same entry format and matching as GetPOOL_V_EXTRASLST. An entry needs at least 6
    ''' fields; DE returns field 4 and any other country field 5 ("VD" or "VI" in the example entry
    ''' "x,12,a,R,VD,VI,EX").
    ''' </summary>
    Private Function GetPOOL_V_VERFAHREN(ByVal Mandant As String, ByVal country As String) As String
        If main.selectedProfile.Specialcode.Contains("1004") Then
            For Each line As String In Split(main.selectedProfile.Specialcodestring, ";")
                Dim infos() As String = Split(line, ",")
                If Mandant.Trim("F") = infos(1) Then
                    If infos.Length > 5 Then
                        Select Case country.ToLower
                            Case "de"
                                Return infos(4)
                            Case Else
                                Return infos(5)
                        End Select

                    Else
                        ' This is logged as an error but still returns an empty value, so the row
                        ' is written with that column blank.
                        RaiseEvent Message("Kein Easylog Verfahren für (inter-)nationalen Versand im Mandant " & Mandant & " hinterlegt", "", frmMain.LogIcons.Error)
                        Return ""
                    End If
                End If
            Next
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns field 3 of the matching entry ("R" in "x,12,a,R,..."), which needs at least 4
    ''' fields, and "1" when special code 1004 is off. With 1004 on but no matching entry, the loop
    ''' ends without a Return, so the function yields Nothing, which WriteOrder's concatenation adds
    ''' as no text.
    ''' </summary>
    Private Function GetPOOL_V_ABS_REFNR(ByVal Mandant As String) As String
        If main.selectedProfile.Specialcode.Contains("1004") Then
            For Each line As String In Split(main.selectedProfile.Specialcodestring, ";")
                Dim infos() As String = Split(line, ",")
                If Mandant.Trim("F") = infos(1) Then
                    If infos.Length > 3 Then
                        Return infos(3)
                    Else
                        RaiseEvent Message("Kein Easylogmandant für Mandant " & Mandant & " hinterlegt", "", frmMain.LogIcons.Error)
                        Return ""
                    End If
                End If
            Next
        Else
            Return "1"
        End If

    End Function
    ''' <summary>
    ''' Turns a country name or a two-letter code into the requested code column of isocodes, or
    ''' raises a message and throws if the name is not found.
    ''' </summary>
    Private Function GetIsoCode(ByVal country As String, ByVal code As isocode) As String
        If String.IsNullOrEmpty(country) Then country = "Deutschland"
        ' Any two-letter input is returned upper-cased whatever code was requested, so "at" comes
        ' back as "AT" even when ISO_3166_ALPHA_3 is asked for.
        If country.Length = 2 Then Return country.ToUpper
        ' Rows are scanned in table order, and the first row whose lower-cased text starts with
        ' the lower-cased input wins, so a prefix is enough. For example, "Kongo" hits the "Kongo,
        ' Demokratische Republik" row and gives CD; CG is reached only through "Republik Kongo".
        For Each item As String In isocodes
            ' Since the whole row is compared, the ";" after a name limits the matches: "Niger"
            ' matches "Niger;NE;..." before the Nigeria row, while "Nigeria" cannot match the
            ' Niger row.
            If item.ToLower.StartsWith(country.ToLower) Then
                ' The enum's integer value is used directly as the split index, e.g. "Schweiz"
                ' with ISO_3166_ALPHA_3 gives "CHE".
                Return item.Split(";")(code)
            End If
        Next
        ' For an unknown name a message is raised first, and then the exception stops the caller.
        ' In WriteOrder this means no data row is written for the order.
        RaiseEvent Message("Isocode für Land " & country & " ist nicht implementiert", "", frmMain.LogIcons.Error)
        Throw New Exception("missing country code")
    End Function
End Class
