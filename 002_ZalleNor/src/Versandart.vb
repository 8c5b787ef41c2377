''' <summary>
''' Static helpers over the active profile (main.selectedProfile). They build the table of carrier
''' products, turn each enabled product's delivery methods or product code into lookup lists and
''' matches, shorten sender and recipient names into up to three label lines, and map a country name
''' to one column of the isocodes table. Nothing is cached: every call reads the profile again, so a
''' profile switch takes effect on the next call. VB names are case-insensitive, so selectedProfile
''' and SELECTEDPROFILE are the same member.
''' </summary>
Public Class Versandart
    ''' <summary>
    ''' Each line holds eight semicolon-separated fields. The country name is at index 0, followed
    ''' by the codes in the order of the isocode enum (1 to 7). GetIsoCode picks a field by that
    ''' enum value, so adding, removing or moving a field in one line shifts every code returned for
    ''' that country. A line with fewer than eight fields throws when a missing index is requested.
    ''' Empty fields come back as an empty string. Lookup is by prefix in array order, so where
    ''' names share a beginning the earlier line wins: "Korea" resolves to the first Korea line and
    ''' "Vereinigte" to "Vereinigte Arabische Emirate". Some countries are listed under more than
    ''' one name; the pairs Deutschland/Germany and Frankreich/France carry identical codes.
    ''' </summary>
    Public Shared isocodes() As String = New String() {"Afghanistan;AF;AFG;4;.af;AFG;AF;AF",
"Ägypten;EG;EGY;818;.eg;EGY;EG;EG",
"Aland;AX;ALA;248;.ax;;;",
"Albanien;AL;ALB;8;.al;ALB;AL;AL",
"Algerien;DZ;DZA;12;.dz;ALG;DZ;DZ",
"Amerikanisch-Samoa;As;ASM;16;.As;ASA;As;As",
"Amerikanische Jungferninseln;VI;VIR;850;.vi;ISV;VI;VI",
"Andorra;AD;And;20;.ad;And;AD;AD",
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
"France;FR;FRA;250;.fr;FRA;FR;FR",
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
    ''' Versandfirmen
    ''' </summary>
    Enum VersandFirma
        ''' <summary>
        ''' alle, egal ob <c>enabled</c> oder <c>disabled</c>
        ''' </summary>
        all = -1
        ''' <summary>
        ''' nur aktive 
        ''' </summary>
        all_enabled = 0
        ''' <summary>
        ''' DHL and the carriers after it take the values 1 to 7 implicitly, following all_enabled =
        ''' 0. Passing one of them to GetVersandarten returns that carrier's rows whether enabled or
        ''' not. all returns every row, and all_enabled filters every carrier by its profile flag.
        ''' </summary>
        DHL
        ''' <summary>
        ''' DPDPrint has the value 2 and selects only the rows whose id begins with DPDDelisprint.
        ''' Those rows store "DPD" in Anbieter, exactly like the rows chosen by the separate DPD
        ''' value, so the Anbieter column cannot tell the two DPD groups apart; only the id prefix
        ''' or the enum value used to build the table can. Passing DPD does not return any
        ''' Delisprint row, and passing DPDPrint does not return the DPD1 to DPD15 rows.
        ''' </summary>
        DPDPrint
        ''' <summary>
        ''' GLS has the value 3 and selects GLS1, GLS2 and GLS3. These are the only rows whose
        ''' Produkt text is not fixed: GetVersandarten reads v_GLS_ShipItApi on every call and
        ''' writes one of two code spellings for GLS1 and GLS2. Two calls with this value can
        ''' therefore return different Produkt values if the profile setting changes between them,
        ''' while ids and display names stay the same.
        ''' </summary>
        GLS
        ''' <summary>
        ''' DPD has the value 4 and selects the rows DPD1 to DPD15, fifteen products whose Produkt
        ''' codes are digit strings. They are a different group from the DPDPrint rows, even though
        ''' both groups carry "DPD" as Anbieter, and each group reads its own Chk, Kennung and
        ''' Versandart settings from the profile.
        ''' </summary>
        DPD
        ''' <summary>
        ''' UPS has the value 5 and selects the rows UPS1 to UPS27. Their Produkt codes are kept as
        ''' text, which matters for codes with a leading zero such as "07" and for codes with a
        ''' letter such as "M2"; turning them into numbers would merge "07" with "7" and fail for
        ''' the letter codes.
        ''' </summary>
        UPS
        ''' <summary>
        ''' EXP has the value 6 and selects EXP1 and EXP2. They are the only flagged rows whose
        ''' Produkt repeats the row id instead of holding a separate carrier code, so
        ''' GetProdukt("EXP1") returns "EXP1".
        ''' </summary>
        EXP
        ''' <summary>
        ''' Ohne has the value 7 and selects the single row Ohne1, which is added without any
        ''' profile test. Under all_enabled the same row depends on v_Ohne1Versandart instead of a
        ''' flag. Because 0 is the default value of any enum, a VersandFirma variable that was never
        ''' assigned holds all_enabled, not all, and GetVersandarten called with it returns only
        ''' enabled rows.
        ''' </summary>
        Ohne
    End Enum


    ''' <summary>
    ''' <c>ISO_3166_ALPHA_2</c>
    ''' <c>ISO_3166_ALPHA_3 </c>
    ''' <c>ISO_3166_numerisch</c>
    ''' <c>tld </c>
    ''' <c>IOC </c>
    ''' <c>ISO_3166_2</c>
    ''' <c>UN_LOCODE</c>
    ''' </summary>
    Enum isocode
        ''' <summary>
        ''' These values are used directly as the index into a semicolon-split isocodes line. Index
        ''' 0 is the country name, which is why numbering starts at 1. Renumbering or inserting a
        ''' member changes which column GetIsoCode returns.
        ''' </summary>
        ISO_3166_ALPHA_2 = 1
        ''' <summary>
        ''' Index 2 of a split line, for example "DEU" from the Deutschland line. Some lines leave
        ''' this field empty, such as the Europäische Union entry, so the caller receives "" rather
        ''' than an exception and has to treat an empty result as a valid answer.
        ''' </summary>
        ISO_3166_ALPHA_3 = 2
        ''' <summary>
        ''' Index 3 is returned as text, not as a number, and exactly as written: the Afghanistan
        ''' line gives "4", with no padding added. Lines such as Ascension and Kosovo hold an empty
        ''' field here, and the result is then "".
        ''' </summary>
        ISO_3166_numerisch = 3
        ''' <summary>
        ''' Index 4 includes the leading dot, as in ".de". The field is returned unchanged, so lines
        ''' that carry extra text here pass it on as well; the Osttimor line, for example, yields
        ''' ".tl (.tp[2])" for this column and "TL (TP[2])" for the alpha-2 column.
        ''' </summary>
        tld = 4
        ''' <summary>
        ''' Index 5. Many lines leave it empty, among them Aland, Anguilla and Antarktika, for which
        ''' GetIsoCode returns "" although the same lines have filled alpha-2 and alpha-3 fields.
        ''' </summary>
        IOC = 5
        ''' <summary>
        ''' Index 6. For most lines it repeats the alpha-2 code, such as "DE" for Deutschland, but
        ''' some lines leave it empty while the alpha-2 field is filled, for example Ascension, so
        ''' the two columns cannot be used interchangeably.
        ''' </summary>
        ISO_3166_2 = 6
        ''' <summary>
        ''' Index 7, the last field, so every line needs seven semicolons for this value to work.
        ''' String.Split keeps trailing empty fields, so the Aland line, which ends in ";;;", still
        ''' has an index 7 and yields "" instead of throwing IndexOutOfRangeException.
        ''' </summary>
        UN_LOCODE = 7
    End Enum

    ''' <summary>
    ''' Appends the entries of arrLst to src as quoted, comma-separated items. For example, src
    ''' "'A'" and a list {"B", "C"} give "'A','B','C'", and an empty src with {"B"} gives "'B'".
    ''' Duplicates across calls are kept.
    ''' </summary>
    Private Shared Function Arraylist2String(arrLst As ArrayList, src As String) As String
        ' Every element must be a String; ToArray with a String element type throws
        ' InvalidCastException otherwise. A Nothing list throws NullReferenceException before
        ' that.
        Dim sArray() As String = CType(arrLst.ToArray(Type.GetType("System.String")), String())
        ' Joining with "','" and then wrapping the result in single quotes yields the quoted list
        ' in one step. A one-element list needs no separator.
        Dim sGroupName As String = String.Join("','", sArray)
        ' Wrapping happens only for a non-empty join. A list holding just one empty string joins
        ' to "" and is treated like an empty list, while two empty strings give "'',''".
        If Not String.IsNullOrEmpty(sGroupName) Then sGroupName = "'" + sGroupName + "'"
        ' With nothing to add, src comes back unchanged, including when src itself is empty or
        ' Nothing.
        If String.IsNullOrEmpty(sGroupName) Then
            ' src is handed back untouched, not trimmed and not re-quoted, so whatever text the
            ' caller built so far is preserved exactly. In GetVersandartList this is what lets a
            ' product with an empty Versandart list leave the running text just as the previous
            ' products left it.
            Return src
        Else
            ' The first non-empty group gets no leading comma.
            If String.IsNullOrEmpty(src) Then Return sGroupName
            ' The new group follows a bare comma with no space. For src "'A'" and a group "'B'"
            ' the result is "'A','B'", the same shape as the joins inside one group, so the
            ' finished text does not show where one product's list ended and the next one began.
            Return src + "," + sGroupName
        End If
    End Function

    ''' <summary>
    ''' Returns the Produkt code of an enabled product by its id, for example "V01PAK" for DHLAPI1.
    ''' The id must belong to a product switched on in the active profile. For a disabled or unknown
    ''' id, FirstOrDefault yields Nothing and the next line throws NullReferenceException.
    ''' </summary>
    Public Shared Function GetProdukt(key As String) As String
        ' The id is placed between single quotes in a DataTable filter expression, so it must not
        ' contain an apostrophe. The table is rebuilt from the profile on every call.
        Dim row As DataRow = Versandart.GetVersandarten(VersandFirma.all_enabled).Select("id='" + key + "'").FirstOrDefault
        ' GLS codes depend on v_GLS_ShipItApi at the moment of the call, and GLS3 returns an empty
        ' string.
        Return row.Item("Produkt")
    End Function
    ''' <summary>
    ''' Uses the same lookup and the same precondition as GetProdukt but returns the Zugang column.
    ''' Only DHL rows fill Zugang, from the profile key of that product; every other carrier returns
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetKey(key As String) As String
        ' As in GetProdukt, an id that is not enabled leaves row as Nothing and the next line
        ' throws.
        Dim row As DataRow = Versandart.GetVersandarten(VersandFirma.all_enabled).Select("id='" + key + "'").FirstOrDefault
        ' The function returns String while row.Item yields Object, so the value is converted
        ' implicitly; this only compiles with Option Strict Off. Zugang was added without a type
        ' and therefore holds text, so the Key setting of a DHL product comes back as the text
        ' stored when the table was built, and "" for every other carrier.
        Return row.Item("Zugang")
    End Function

    ''' <summary>
    ''' Builds one quoted entry per enabled product from its ProduktKennung setting, in table order.
    ''' For example, two enabled products with Kennung A and B give "'A','B'". An enabled product
    ''' with a blank Kennung still contributes "''". With no enabled products the result is an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetVersandartListKennung() As String
        ' output doubles as the marker for the first entry: while it is still empty no comma is
        ' written. An enabled product with a blank Kennung still writes "''", so the product after
        ' it is preceded by a comma as usual and the number of entries equals the number of rows
        ' that reach a Case.
        Dim output As String = ""
        ' The entries follow GetVersandarten row order: DHL, DPD Delisprint, GLS, DPD, UPS, EXP,
        ' Ohne.
        For Each row As DataRow In GetVersandarten(VersandFirma.all_enabled).Rows
            ' The first entry gets no leading comma; every later row writes one before its own
            ' entry.
            If Not String.IsNullOrEmpty(output) Then output += ","
            ' row.Item returns Object; Select Case compares it to the id texts by value.
            Select Case row.Item("id")
                ' Each Case maps one row id to the ProduktKennung setting of the same product and
                ' appends it between single quotes. With + on two strings, a Kennung that is
                ' Nothing counts as an empty string, so the entry becomes "''" instead of raising
                ' an exception. The Kennung text is inserted as it is, without any escaping or
                ' trimming.
                Case "DHLAPI1"
                    output += "'" + main.selectedProfile.v_DHLAPI1ProduktKennung + "'"
                Case "DHLAPI2"
                    output += "'" + main.selectedProfile.v_DHLAPI2ProduktKennung + "'"
                Case "DHLAPI3"
                    output += "'" + main.selectedProfile.v_DHLAPI3ProduktKennung + "'"
                Case "DHLAPI4"
                    output += "'" + main.selectedProfile.v_DHLAPI4ProduktKennung + "'"
                Case "DHLAPI5"
                    output += "'" + main.selectedProfile.v_DHLAPI5ProduktKennung + "'"
                Case "DHLAPI6"
                    output += "'" + main.selectedProfile.v_DHLAPI6ProduktKennung + "'"
                Case "DHLAPI7"
                    output += "'" + main.selectedProfile.v_DHLAPI7ProduktKennung + "'"
                Case "DHLAPI8"
                    output += "'" + main.selectedProfile.v_DHLAPI8ProduktKennung + "'"
                Case "DHLAPI9"
                    output += "'" + main.selectedProfile.v_DHLAPI9ProduktKennung + "'"
                Case "DHLAPI10"
                    output += "'" + main.selectedProfile.v_DHLAPI10ProduktKennung + "'"
                Case "DHLAPI11"
                    output += "'" + main.selectedProfile.v_DHLAPI11ProduktKennung + "'"
                Case "DHLAPI12"
                    output += "'" + main.selectedProfile.v_DHLAPI12ProduktKennung + "'"

                ' The order of the Case labels has no effect on the result; only the row order of
                ' the enabled table decides where each Kennung appears. These Delisprint cases
                ' come after the DHL ones, but the output would be the same if they were listed
                ' first, because each row can match only the one Case that carries its id.
                Case "DPDDelisprint1"
                    output += "'" + main.selectedProfile.v_DPDDelisprint1ProduktKennung + "'"
                Case "DPDDelisprint2"
                    output += "'" + main.selectedProfile.v_DPDDelisprint2ProduktKennung + "'"
                Case "DPDDelisprint3"
                    output += "'" + main.selectedProfile.v_DPDDelisprint3ProduktKennung + "'"
                Case "DPDDelisprint4"
                    output += "'" + main.selectedProfile.v_DPDDelisprint4ProduktKennung + "'"
                Case "DPDDelisprint5"
                    output += "'" + main.selectedProfile.v_DPDDelisprint5ProduktKennung + "'"
                Case "DPDDelisprint6"
                    output += "'" + main.selectedProfile.v_DPDDelisprint6ProduktKennung + "'"
                Case "DPDDelisprint7"
                    output += "'" + main.selectedProfile.v_DPDDelisprint7ProduktKennung + "'"
                Case "DPDDelisprint8"
                    output += "'" + main.selectedProfile.v_DPDDelisprint8ProduktKennung + "'"
                Case "DPDDelisprint9"
                    output += "'" + main.selectedProfile.v_DPDDelisprint9ProduktKennung + "'"
                Case "DPDDelisprint10"
                    output += "'" + main.selectedProfile.v_DPDDelisprint10ProduktKennung + "'"
                Case "DPDDelisprint11"
                    output += "'" + main.selectedProfile.v_DPDDelisprint11ProduktKennung + "'"
                Case "DPDDelisprint12"
                    output += "'" + main.selectedProfile.v_DPDDelisprint12ProduktKennung + "'"
                Case "DPDDelisprint13"
                    output += "'" + main.selectedProfile.v_DPDDelisprint13ProduktKennung + "'"
                Case "DPDDelisprint14"
                    output += "'" + main.selectedProfile.v_DPDDelisprint14ProduktKennung + "'"

                ' GLS Kennung values are read from the profile independently of v_GLS_ShipItApi.
                ' Switching that setting changes the Produkt codes that GetVersandarten writes for
                ' GLS1 and GLS2, but leaves the entries written here unchanged.
                Case "GLS1"
                    output += "'" + main.selectedProfile.v_GLS1ProduktKennung + "'"
                Case "GLS2"
                    output += "'" + main.selectedProfile.v_GLS2ProduktKennung + "'"
                Case "GLS3"
                    output += "'" + main.selectedProfile.v_GLS3ProduktKennung + "'"
                Case "GLS4"
                    output += "'" + main.selectedProfile.v_GLS4ProduktKennung + "'"
                Case "GLS5"
                    output += "'" + main.selectedProfile.v_GLS5ProduktKennung + "'"
                Case "GLS6"
                    output += "'" + main.selectedProfile.v_GLS6ProduktKennung + "'"
                Case "GLS7"
                    output += "'" + main.selectedProfile.v_GLS7ProduktKennung + "'"
                Case "GLS8"
                    output += "'" + main.selectedProfile.v_GLS8ProduktKennung + "'"
                Case "GLS9"
                    output += "'" + main.selectedProfile.v_GLS9ProduktKennung + "'"
                Case "GLS10"
                    output += "'" + main.selectedProfile.v_GLS10ProduktKennung + "'"
                Case "GLS11"
                    output += "'" + main.selectedProfile.v_GLS11ProduktKennung + "'"
                Case "GLS12"
                    output += "'" + main.selectedProfile.v_GLS12ProduktKennung + "'"
                Case "GLS13"
                    output += "'" + main.selectedProfile.v_GLS13ProduktKennung + "'"
                Case "GLS14"
                    output += "'" + main.selectedProfile.v_GLS14ProduktKennung + "'"
                Case "GLS15"
                    output += "'" + main.selectedProfile.v_GLS15ProduktKennung + "'"
                Case "GLS16"
                    output += "'" + main.selectedProfile.v_GLS16ProduktKennung + "'"
                Case "GLS17"
                    output += "'" + main.selectedProfile.v_GLS17ProduktKennung + "'"
                Case "GLS18"
                    output += "'" + main.selectedProfile.v_GLS18ProduktKennung + "'"
                Case "GLS19"
                    output += "'" + main.selectedProfile.v_GLS19ProduktKennung + "'"
                Case "GLS20"
                    output += "'" + main.selectedProfile.v_GLS20ProduktKennung + "'"
                Case "GLS21"
                    output += "'" + main.selectedProfile.v_GLS21ProduktKennung + "'"
                Case "GLS22"
                    output += "'" + main.selectedProfile.v_GLS22ProduktKennung + "'"
                Case "GLS23"
                    output += "'" + main.selectedProfile.v_GLS23ProduktKennung + "'"
                Case "GLS24"
                    output += "'" + main.selectedProfile.v_GLS24ProduktKennung + "'"
                Case "GLS25"
                    output += "'" + main.selectedProfile.v_GLS25ProduktKennung + "'"
                Case "GLS26"
                    output += "'" + main.selectedProfile.v_GLS26ProduktKennung + "'"
                Case "GLS27"
                    output += "'" + main.selectedProfile.v_GLS27ProduktKennung + "'"

                ' The DPD cases read the v_DPDnProduktKennung settings, which are separate from
                ' the v_DPDDelisprintnProduktKennung settings, so a DPD product and a Delisprint
                ' product with the same number can carry different Kennung values and each appears
                ' in its own position.
                Case "DPD1"
                    output += "'" + main.selectedProfile.v_DPD1ProduktKennung + "'"
                Case "DPD2"
                    output += "'" + main.selectedProfile.v_DPD2ProduktKennung + "'"
                Case "DPD3"
                    output += "'" + main.selectedProfile.v_DPD3ProduktKennung + "'"
                Case "DPD4"
                    output += "'" + main.selectedProfile.v_DPD4ProduktKennung + "'"
                Case "DPD5"
                    output += "'" + main.selectedProfile.v_DPD5ProduktKennung + "'"
                Case "DPD6"
                    output += "'" + main.selectedProfile.v_DPD6ProduktKennung + "'"
                Case "DPD7"
                    output += "'" + main.selectedProfile.v_DPD7ProduktKennung + "'"
                Case "DPD8"
                    output += "'" + main.selectedProfile.v_DPD8ProduktKennung + "'"
                Case "DPD9"
                    output += "'" + main.selectedProfile.v_DPD9ProduktKennung + "'"
                Case "DPD10"
                    output += "'" + main.selectedProfile.v_DPD10ProduktKennung + "'"
                Case "DPD11"
                    output += "'" + main.selectedProfile.v_DPD11ProduktKennung + "'"
                Case "DPD12"
                    output += "'" + main.selectedProfile.v_DPD12ProduktKennung + "'"
                Case "DPD13"
                    output += "'" + main.selectedProfile.v_DPD13ProduktKennung + "'"
                Case "DPD14"
                    output += "'" + main.selectedProfile.v_DPD14ProduktKennung + "'"


                ' A UPS row contributes its Kennung at the position it holds in the table, which
                ' is after every enabled DHL, Delisprint, GLS and DPD row, so UPS entries always
                ' follow those carriers in the output.
                Case "UPS1"
                    output += "'" + main.selectedProfile.v_UPS1ProduktKennung + "'"
                Case "UPS2"
                    output += "'" + main.selectedProfile.v_UPS2ProduktKennung + "'"
                Case "UPS3"
                    output += "'" + main.selectedProfile.v_UPS3ProduktKennung + "'"
                Case "UPS4"
                    output += "'" + main.selectedProfile.v_UPS4ProduktKennung + "'"
                Case "UPS5"
                    output += "'" + main.selectedProfile.v_UPS5ProduktKennung + "'"
                Case "UPS6"
                    output += "'" + main.selectedProfile.v_UPS6ProduktKennung + "'"
                Case "UPS7"
                    output += "'" + main.selectedProfile.v_UPS7ProduktKennung + "'"
                Case "UPS8"
                    output += "'" + main.selectedProfile.v_UPS8ProduktKennung + "'"
                Case "UPS9"
                    output += "'" + main.selectedProfile.v_UPS9ProduktKennung + "'"
                Case "UPS10"
                    output += "'" + main.selectedProfile.v_UPS10ProduktKennung + "'"
                Case "UPS11"
                    output += "'" + main.selectedProfile.v_UPS11ProduktKennung + "'"
                Case "UPS12"
                    output += "'" + main.selectedProfile.v_UPS12ProduktKennung + "'"
                Case "UPS13"
                    output += "'" + main.selectedProfile.v_UPS13ProduktKennung + "'"
                Case "UPS14"
                    output += "'" + main.selectedProfile.v_UPS14ProduktKennung + "'"
                Case "UPS15"
                    output += "'" + main.selectedProfile.v_UPS15ProduktKennung + "'"
                Case "UPS16"
                    output += "'" + main.selectedProfile.v_UPS16ProduktKennung + "'"
                Case "UPS17"
                    output += "'" + main.selectedProfile.v_UPS17ProduktKennung + "'"
                Case "UPS18"
                    output += "'" + main.selectedProfile.v_UPS18ProduktKennung + "'"
                Case "UPS19"
                    output += "'" + main.selectedProfile.v_UPS19ProduktKennung + "'"
                Case "UPS20"
                    output += "'" + main.selectedProfile.v_UPS20ProduktKennung + "'"
                Case "UPS21"
                    output += "'" + main.selectedProfile.v_UPS21ProduktKennung + "'"
                Case "UPS22"
                    output += "'" + main.selectedProfile.v_UPS22ProduktKennung + "'"
                Case "UPS23"
                    output += "'" + main.selectedProfile.v_UPS23ProduktKennung + "'"
                Case "UPS24"
                    output += "'" + main.selectedProfile.v_UPS24ProduktKennung + "'"
                Case "UPS25"
                    output += "'" + main.selectedProfile.v_UPS25ProduktKennung + "'"
                Case "UPS26"
                    output += "'" + main.selectedProfile.v_UPS26ProduktKennung + "'"
                Case "UPS27"
                    output += "'" + main.selectedProfile.v_UPS27ProduktKennung + "'"
                ' EXP rows come after UPS in the table, so their Kennung entries appear near the
                ' end of the output, followed only by the Ohne1 entry when that row is present.
                Case "EXP1"
                    output += "'" + main.selectedProfile.v_EXP1ProduktKennung + "'"
                Case "EXP2"
                    output += "'" + main.selectedProfile.v_EXP2ProduktKennung + "'"
                ' Ohne1 appears in the enabled table only when its Versandart list is non-empty,
                ' not by a flag; see GetVersandarten.
                Case "Ohne1"
                    output += "'" + main.selectedProfile.v_Ohne1ProduktKennung + "'"
            End Select
        Next
        ' The result has no enclosing brackets and no trailing comma after the last entry. For
        ' example, with only DHLAPI1 and EXP2 enabled, Kennung "P1" for the first and an empty
        ' Kennung for the second, the loop writes "'P1'", then a comma, then "''", and returns
        ' "'P1',''".
        Return output
    End Function
    ''' <summary>
    ''' Returns the id of the first enabled product whose ProduktKennung equals Kennung, checked in
    ''' GetVersandarten row order. If two enabled products share a Kennung, the earlier one always
    ''' wins: DHL before DPD Delisprint, GLS, DPD, UPS, EXP and Ohne. Returns Nothing when no
    ''' enabled product matches.
    ''' </summary>
    Public Shared Function GetVersandartMatchKennung(Kennung As String) As String
        ' Nothing becomes "". VB's = treats a Nothing string as equal to "", so a missing code
        ' matches the first enabled product whose Kennung is blank or unset.
        If String.IsNullOrEmpty(Kennung) Then Kennung = ""
        ' The enabled table is built anew here, so each call reads the flags and Kennung settings
        ' of the profile that is active at that moment. A caller that matches many orders one
        ' after another repeats that work on every call, and a profile switch between two calls
        ' changes which ids can be returned.
        For Each row As DataRow In GetVersandarten(VersandFirma.all_enabled).Rows
            ' The ids in the table are written exactly as these Case labels in GetVersandarten, so
            ' each enabled row whose id has a Case lands in it. A row whose id has no Case passes
            ' through End Select without a test, and the loop simply moves on to the next row.
            Select Case row.Item("id")
                Case "DHLAPI1"
                    ' A mismatch moves on to the next row with Continue For. A match leaves the
                    ' method at once, so later rows are never checked.
                    If Not main.selectedProfile.v_DHLAPI1ProduktKennung = Kennung Then Continue For
                    ' The id returned is the row's own value, identical to the Case label,
                    ' converted from Object to String on return. It is the same kind of id that
                    ' GetProdukt and GetKey expect, so the result can be passed to them as long as
                    ' the product is still enabled when they rebuild their table.
                    Return row.Item("id")
                Case "DHLAPI2"
                    If Not main.selectedProfile.v_DHLAPI2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI3"
                    If Not main.selectedProfile.v_DHLAPI3ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI4"
                    If Not main.selectedProfile.v_DHLAPI4ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI5"
                    If Not main.selectedProfile.v_DHLAPI5ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI6"
                    If Not main.selectedProfile.v_DHLAPI6ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI7"
                    If Not main.selectedProfile.v_DHLAPI7ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI8"
                    If Not main.selectedProfile.v_DHLAPI8ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI9"
                    If Not main.selectedProfile.v_DHLAPI9ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI10"
                    If Not main.selectedProfile.v_DHLAPI10ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI11"
                    If Not main.selectedProfile.v_DHLAPI11ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DHLAPI12"
                    If Not main.selectedProfile.v_DHLAPI12ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                ' From here on the cases check Delisprint products. A Kennung that is shared with
                ' an enabled DHL product never reaches these lines, because the DHL row comes
                ' first in the table and has already returned its id.
                Case "DPDDelisprint1"
                    If Not main.selectedProfile.v_DPDDelisprint1ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint2"
                    If Not main.selectedProfile.v_DPDDelisprint2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint3"
                    If Not main.selectedProfile.v_DPDDelisprint3ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint4"
                    If Not main.selectedProfile.v_DPDDelisprint4ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint5"
                    If Not main.selectedProfile.v_DPDDelisprint5ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint6"
                    If Not main.selectedProfile.v_DPDDelisprint6ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint7"
                    If Not main.selectedProfile.v_DPDDelisprint7ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint8"
                    If Not main.selectedProfile.v_DPDDelisprint8ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint9"
                    If Not main.selectedProfile.v_DPDDelisprint9ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint10"
                    If Not main.selectedProfile.v_DPDDelisprint10ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint11"
                    If Not main.selectedProfile.v_DPDDelisprint11ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint12"
                    If Not main.selectedProfile.v_DPDDelisprint12ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint13"
                    If Not main.selectedProfile.v_DPDDelisprint13ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint14"
                    If Not main.selectedProfile.v_DPDDelisprint14ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                ' GLS products are checked only after every enabled Delisprint row has missed. The
                ' comparison uses the Kennung setting alone; v_GLS_ShipItApi, which changes the
                ' GLS product codes, plays no part in the match.
                Case "GLS1"
                    If Not main.selectedProfile.v_GLS1ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS2"
                    If Not main.selectedProfile.v_GLS2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS3"
                    If Not main.selectedProfile.v_GLS3ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS4"
                    If Not main.selectedProfile.v_GLS4ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS5"
                    If Not main.selectedProfile.v_GLS5ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS6"
                    If Not main.selectedProfile.v_GLS6ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS7"
                    If Not main.selectedProfile.v_GLS7ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS8"
                    If Not main.selectedProfile.v_GLS8ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS9"
                    If Not main.selectedProfile.v_GLS9ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS10"
                    If Not main.selectedProfile.v_GLS10ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS11"
                    If Not main.selectedProfile.v_GLS11ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS12"
                    If Not main.selectedProfile.v_GLS12ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS13"
                    If Not main.selectedProfile.v_GLS13ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS14"
                    If Not main.selectedProfile.v_GLS14ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS15"
                    If Not main.selectedProfile.v_GLS15ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS16"
                    If Not main.selectedProfile.v_GLS16ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS17"
                    If Not main.selectedProfile.v_GLS17ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS18"
                    If Not main.selectedProfile.v_GLS18ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS19"
                    If Not main.selectedProfile.v_GLS19ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS20"
                    If Not main.selectedProfile.v_GLS20ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS21"
                    If Not main.selectedProfile.v_GLS21ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS22"
                    If Not main.selectedProfile.v_GLS22ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS23"
                    If Not main.selectedProfile.v_GLS23ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS24"
                    If Not main.selectedProfile.v_GLS24ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS25"
                    If Not main.selectedProfile.v_GLS25ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS26"
                    If Not main.selectedProfile.v_GLS26ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "GLS27"
                    If Not main.selectedProfile.v_GLS27ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                ' DPD products are compared against their own Kennung settings. If an enabled
                ' Delisprint product and an enabled DPD product share a Kennung, the Delisprint id
                ' is returned, because its row comes earlier in the table.
                Case "DPD1"
                    If Not main.selectedProfile.v_DPD1ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD2"
                    If Not main.selectedProfile.v_DPD2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD3"
                    If Not main.selectedProfile.v_DPD3ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD4"
                    If Not main.selectedProfile.v_DPD4ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD5"
                    If Not main.selectedProfile.v_DPD5ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD6"
                    If Not main.selectedProfile.v_DPD6ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD7"
                    If Not main.selectedProfile.v_DPD7ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD8"
                    If Not main.selectedProfile.v_DPD8ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD9"
                    If Not main.selectedProfile.v_DPD9ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD10"
                    If Not main.selectedProfile.v_DPD10ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD11"
                    If Not main.selectedProfile.v_DPD11ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD12"
                    If Not main.selectedProfile.v_DPD12ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD13"
                    If Not main.selectedProfile.v_DPD13ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "DPD14"
                    If Not main.selectedProfile.v_DPD14ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                ' UPS rows follow every DPD row, so a UPS product is returned only when no earlier
                ' enabled product carries the same Kennung. Within UPS, the lower product number
                ' wins for the same reason.
                Case "UPS1"
                    If Not main.selectedProfile.v_UPS1ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS2"
                    If Not main.selectedProfile.v_UPS2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS3"
                    If Not main.selectedProfile.v_UPS3ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS4"
                    If Not main.selectedProfile.v_UPS4ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS5"
                    If Not main.selectedProfile.v_UPS5ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS6"
                    If Not main.selectedProfile.v_UPS6ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS7"
                    If Not main.selectedProfile.v_UPS7ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS8"
                    If Not main.selectedProfile.v_UPS8ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS9"
                    If Not main.selectedProfile.v_UPS9ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS10"
                    If Not main.selectedProfile.v_UPS10ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS11"
                    If Not main.selectedProfile.v_UPS11ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS12"
                    If Not main.selectedProfile.v_UPS12ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS13"
                    If Not main.selectedProfile.v_UPS13ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS14"
                    If Not main.selectedProfile.v_UPS14ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS15"
                    If Not main.selectedProfile.v_UPS15ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS16"
                    If Not main.selectedProfile.v_UPS16ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS17"
                    If Not main.selectedProfile.v_UPS17ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS18"
                    If Not main.selectedProfile.v_UPS18ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS19"
                    If Not main.selectedProfile.v_UPS19ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS20"
                    If Not main.selectedProfile.v_UPS20ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS21"
                    If Not main.selectedProfile.v_UPS21ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS22"
                    If Not main.selectedProfile.v_UPS22ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS23"
                    If Not main.selectedProfile.v_UPS23ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS24"
                    If Not main.selectedProfile.v_UPS24ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS25"
                    If Not main.selectedProfile.v_UPS25ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS26"
                    If Not main.selectedProfile.v_UPS26ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "UPS27"
                    If Not main.selectedProfile.v_UPS27ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")

                ' EXP1 and EXP2 are the last flagged products checked; only Ohne1 can follow them
                ' in the table.
                Case "EXP1"
                    If Not main.selectedProfile.v_EXP1ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")
                Case "EXP2"
                    If Not main.selectedProfile.v_EXP2ProduktKennung = Kennung Then Continue For
                    Return row.Item("id")

                ' Ohne1 is compared last. Since its row exists whenever its Versandart list has
                ' entries, an empty or Nothing Kennung passed in ends here when no earlier enabled
                ' product has a blank Kennung and v_Ohne1ProduktKennung is blank or Nothing as
                ' well.
                Case "Ohne1"
                    ' This is the same test written the other way round: a mismatch falls out of
                    ' the Select and on to Next.
                    If main.selectedProfile.v_Ohne1ProduktKennung = Kennung Then Return row.Item("id")
            End Select
        Next
        ' Nothing, not "", signals that no enabled product carries this Kennung.
        Return Nothing
    End Function
    ''' <summary>
    ''' Collects the Versandart lists of all enabled products into one quoted, comma-separated
    ''' string, such as "'A','B','C'", in table order. Products with empty lists add nothing, and a
    ''' delivery method listed for two products appears twice. If nothing is collected, the result
    ''' is an empty string.
    ''' </summary>
    Public Shared Function GetVersandartList() As String
        ' Starting from an empty string means the first product that adds anything gets no leading
        ' comma, because Arraylist2String returns its group alone when src is empty. Products
        ' before it with empty lists leave the text empty.
        Dim output As String = ""
        ' For example, with DHLAPI1 listing {"Standard"}, GLS1 enabled but listing nothing and
        ' Ohne1 listing {"Abholung"}, the text grows from "" to "'Standard'", stays so for GLS1,
        ' and ends as "'Standard','Abholung'".
        For Each row As DataRow In GetVersandarten(VersandFirma.all_enabled).Rows
            ' Each Case hands the matching product's Versandart list from the profile to
            ' Arraylist2String and keeps the extended text; a row id without a Case leaves output
            ' as it was.
            Select Case row.Item("id")
                Case "DHLAPI1"
                    ' Each call passes in the text built so far and gets it back extended. A
                    ' Versandart list that is Nothing throws inside Arraylist2String.
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI1Versandart, output)
                Case "DHLAPI2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI2Versandart, output)
                Case "DHLAPI3"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI3Versandart, output)
                Case "DHLAPI4"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI4Versandart, output)
                Case "DHLAPI5"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI5Versandart, output)
                Case "DHLAPI6"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI6Versandart, output)
                Case "DHLAPI7"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI7Versandart, output)
                Case "DHLAPI8"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI8Versandart, output)
                Case "DHLAPI9"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI9Versandart, output)
                Case "DHLAPI10"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI10Versandart, output)
                Case "DHLAPI11"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI11Versandart, output)
                Case "DHLAPI12"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DHLAPI12Versandart, output)

                ' Delisprint lists are appended after all DHL lists because their rows follow DHL
                ' in the table. A delivery method listed for a DHL product and for a Delisprint
                ' product therefore appears once in each part of the result.
                Case "DPDDelisprint1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint1Versandart, output)
                Case "DPDDelisprint2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint2Versandart, output)
                Case "DPDDelisprint3"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint3Versandart, output)
                Case "DPDDelisprint4"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint4Versandart, output)
                Case "DPDDelisprint5"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint5Versandart, output)
                Case "DPDDelisprint6"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint6Versandart, output)
                Case "DPDDelisprint7"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint7Versandart, output)
                Case "DPDDelisprint8"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint8Versandart, output)
                Case "DPDDelisprint9"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint9Versandart, output)
                Case "DPDDelisprint10"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint10Versandart, output)
                Case "DPDDelisprint11"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint11Versandart, output)
                Case "DPDDelisprint12"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint12Versandart, output)
                Case "DPDDelisprint13"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint13Versandart, output)
                Case "DPDDelisprint14"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPDDelisprint14Versandart, output)

                ' GLS lists are taken from the profile as they are; unlike the GLS Produkt codes,
                ' they do not depend on v_GLS_ShipItApi.
                Case "GLS1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS1Versandart, output)
                Case "GLS2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS2Versandart, output)
                Case "GLS3"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS3Versandart, output)
                Case "GLS4"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS4Versandart, output)
                Case "GLS5"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS5Versandart, output)
                Case "GLS6"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS6Versandart, output)
                Case "GLS7"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS7Versandart, output)
                Case "GLS8"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS8Versandart, output)
                Case "GLS9"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS9Versandart, output)
                Case "GLS10"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS10Versandart, output)
                Case "GLS11"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS11Versandart, output)
                Case "GLS12"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS12Versandart, output)
                Case "GLS13"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS13Versandart, output)
                Case "GLS14"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS14Versandart, output)
                Case "GLS15"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS15Versandart, output)
                Case "GLS16"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS16Versandart, output)
                Case "GLS17"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS17Versandart, output)
                Case "GLS18"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS18Versandart, output)
                Case "GLS19"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS19Versandart, output)
                Case "GLS20"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS20Versandart, output)
                Case "GLS21"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS21Versandart, output)
                Case "GLS22"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS22Versandart, output)
                Case "GLS23"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS23Versandart, output)
                Case "GLS24"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS24Versandart, output)
                Case "GLS25"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS25Versandart, output)
                Case "GLS26"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS26Versandart, output)
                Case "GLS27"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_GLS27Versandart, output)

                ' DPD lists are separate settings from the Delisprint lists, so the same text may
                ' be listed in both and then appears twice in the output, once in each group.
                Case "DPD1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD1Versandart, output)
                Case "DPD2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD2Versandart, output)
                Case "DPD3"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD3Versandart, output)
                Case "DPD4"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD4Versandart, output)
                Case "DPD5"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD5Versandart, output)
                Case "DPD6"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD6Versandart, output)
                Case "DPD7"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD7Versandart, output)
                Case "DPD8"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD8Versandart, output)
                Case "DPD9"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD9Versandart, output)
                Case "DPD10"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD10Versandart, output)
                Case "DPD11"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD11Versandart, output)
                Case "DPD12"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD12Versandart, output)
                Case "DPD13"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD13Versandart, output)
                Case "DPD14"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_DPD14Versandart, output)

                ' UPS lists follow the DPD lists in the output, in the order UPS1 to UPS27 of the
                ' enabled rows.
                Case "UPS1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS1Versandart, output)
                Case "UPS2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS2Versandart, output)
                Case "UPS3"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS3Versandart, output)
                Case "UPS4"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS4Versandart, output)
                Case "UPS5"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS5Versandart, output)
                Case "UPS6"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS6Versandart, output)
                Case "UPS7"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS7Versandart, output)
                Case "UPS8"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS8Versandart, output)
                Case "UPS9"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS9Versandart, output)
                Case "UPS10"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS10Versandart, output)
                Case "UPS11"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS11Versandart, output)
                Case "UPS12"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS12Versandart, output)
                Case "UPS13"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS13Versandart, output)
                Case "UPS14"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS14Versandart, output)
                Case "UPS15"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS15Versandart, output)
                Case "UPS16"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS16Versandart, output)
                Case "UPS17"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS17Versandart, output)
                Case "UPS18"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS18Versandart, output)
                Case "UPS19"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS19Versandart, output)
                Case "UPS20"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS20Versandart, output)
                Case "UPS21"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS21Versandart, output)
                Case "UPS22"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS22Versandart, output)
                Case "UPS23"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS23Versandart, output)
                Case "UPS24"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS24Versandart, output)
                Case "UPS25"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS25Versandart, output)
                Case "UPS26"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS26Versandart, output)
                Case "UPS27"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_UPS27Versandart, output)

                ' EXP lists come just before the Ohne1 list, which is the last one that can be
                ' appended.
                Case "EXP1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_EXP1Versandart, output)
                Case "EXP2"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_EXP2Versandart, output)
                ' Under all_enabled this row exists only when the list has at least one entry, but
                ' an entry can still be empty: a list holding just "" joins to an empty group and
                ' adds nothing to output, although the row itself is present.
                Case "Ohne1"
                    output = Arraylist2String(main.SELECTEDPROFILE.v_Ohne1Versandart, output)
            End Select
        Next
        ' The result concatenates every collected group in row order. Each product whose list
        ' contributes here is also one that GetVersandartMatch searches, in the same order, so an
        ' entry listed for two products is matched to the earlier one.
        Return output
    End Function
    ''' <summary>
    ''' Returns the id of the first enabled product whose Versandart list contains Lieferart, in
    ''' GetVersandarten row order. When a delivery method is listed for several enabled products,
    ''' the earliest row wins and later ones are never looked at. Returns Nothing when none matches.
    ''' </summary>
    Public Shared Function GetVersandartMatch(Lieferart As String) As String
        ' Orders without a delivery method are looked up under the literal text "< keine >". Only
        ' a product whose list contains exactly that text will take them.
        If String.IsNullOrEmpty(Lieferart) Then Lieferart = "< keine >"
        ' The enabled table is rebuilt from the profile on each call. The row order it produces
        ' decides which product takes a delivery method listed for several products, so reordering
        ' rows in GetVersandarten changes the results of this method.
        For Each row As DataRow In GetVersandarten(VersandFirma.all_enabled).Rows
            ' Ids without a Case pass through End Select, so such a row is skipped rather than
            ' treated as a mismatch that stops the loop.
            Select Case row.Item("id")
                Case "DHLAPI1"
                    ' ArrayList.Contains compares with Equals, so the match is exact and
                    ' case-sensitive: "dhl" does not match "DHL". A list that is Nothing throws
                    ' here.
                    If Not main.SELECTEDPROFILE.v_DHLAPI1Versandart.Contains(Lieferart) Then Continue For
                    ' Return leaves both the Select and the loop at once, handing back the id of
                    ' this row converted to String.
                    Return row.Item("id")
                Case "DHLAPI2"
                    If Not main.SELECTEDPROFILE.v_DHLAPI2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI3"
                    If Not main.SELECTEDPROFILE.v_DHLAPI3Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI4"
                    If Not main.SELECTEDPROFILE.v_DHLAPI4Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI5"
                    If Not main.SELECTEDPROFILE.v_DHLAPI5Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI6"
                    If Not main.SELECTEDPROFILE.v_DHLAPI6Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI7"
                    If Not main.SELECTEDPROFILE.v_DHLAPI7Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI8"
                    If Not main.SELECTEDPROFILE.v_DHLAPI8Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI9"
                    If Not main.SELECTEDPROFILE.v_DHLAPI9Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI10"
                    If Not main.SELECTEDPROFILE.v_DHLAPI10Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI11"
                    If Not main.SELECTEDPROFILE.v_DHLAPI11Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DHLAPI12"
                    If Not main.SELECTEDPROFILE.v_DHLAPI12Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                ' Delisprint lists are searched only after every enabled DHL list has missed.
                ' Lieferart is not trimmed, so "Standard " with a trailing space does not match a
                ' list entry "Standard".
                Case "DPDDelisprint1"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint1Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint2"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint3"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint3Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint4"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint4Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint5"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint5Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint6"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint6Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint7"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint7Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint8"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint8Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint9"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint9Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint10"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint10Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint11"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint11Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint12"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint12Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint13"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint13Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPDDelisprint14"
                    If Not main.SELECTEDPROFILE.v_DPDDelisprint14Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                ' GLS lists are searched after the Delisprint ones; the test does not involve
                ' v_GLS_ShipItApi.
                Case "GLS1"
                    If Not main.SELECTEDPROFILE.v_GLS1Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS2"
                    If Not main.SELECTEDPROFILE.v_GLS2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS3"
                    If Not main.SELECTEDPROFILE.v_GLS3Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS4"
                    If Not main.SELECTEDPROFILE.v_GLS4Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS5"
                    If Not main.SELECTEDPROFILE.v_GLS5Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS6"
                    If Not main.SELECTEDPROFILE.v_GLS6Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS7"
                    If Not main.SELECTEDPROFILE.v_GLS7Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS8"
                    If Not main.SELECTEDPROFILE.v_GLS8Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS9"
                    If Not main.SELECTEDPROFILE.v_GLS9Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS10"
                    If Not main.SELECTEDPROFILE.v_GLS10Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS11"
                    If Not main.SELECTEDPROFILE.v_GLS11Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS12"
                    If Not main.SELECTEDPROFILE.v_GLS12Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS13"
                    If Not main.SELECTEDPROFILE.v_GLS13Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS14"
                    If Not main.SELECTEDPROFILE.v_GLS14Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS15"
                    If Not main.SELECTEDPROFILE.v_GLS15Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS16"
                    If Not main.SELECTEDPROFILE.v_GLS16Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS17"
                    If Not main.SELECTEDPROFILE.v_GLS17Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS18"
                    If Not main.SELECTEDPROFILE.v_GLS18Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS19"
                    If Not main.SELECTEDPROFILE.v_GLS19Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS20"
                    If Not main.SELECTEDPROFILE.v_GLS20Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS21"
                    If Not main.SELECTEDPROFILE.v_GLS21Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS22"
                    If Not main.SELECTEDPROFILE.v_GLS22Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS23"
                    If Not main.SELECTEDPROFILE.v_GLS23Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS24"
                    If Not main.SELECTEDPROFILE.v_GLS24Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS25"
                    If Not main.SELECTEDPROFILE.v_GLS25Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS26"
                    If Not main.SELECTEDPROFILE.v_GLS26Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "GLS27"
                    If Not main.SELECTEDPROFILE.v_GLS27Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")

                ' DPD lists are searched after GLS. If the same method is listed for a Delisprint
                ' product and a DPD product and both are enabled, the Delisprint id is returned.
                Case "DPD1"
                    If Not main.SELECTEDPROFILE.v_DPD1Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD2"
                    If Not main.SELECTEDPROFILE.v_DPD2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD3"
                    If Not main.SELECTEDPROFILE.v_DPD3Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD4"
                    If Not main.SELECTEDPROFILE.v_DPD4Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD5"
                    If Not main.SELECTEDPROFILE.v_DPD5Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD6"
                    If Not main.SELECTEDPROFILE.v_DPD6Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD7"
                    If Not main.SELECTEDPROFILE.v_DPD7Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD8"
                    If Not main.SELECTEDPROFILE.v_DPD8Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD9"
                    If Not main.SELECTEDPROFILE.v_DPD9Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD10"
                    If Not main.SELECTEDPROFILE.v_DPD10Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD11"
                    If Not main.SELECTEDPROFILE.v_DPD11Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD12"
                    If Not main.SELECTEDPROFILE.v_DPD12Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD13"
                    If Not main.SELECTEDPROFILE.v_DPD13Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "DPD14"
                    If Not main.SELECTEDPROFILE.v_DPD14Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                ' UPS lists follow all DPD lists in the search, so a UPS product is chosen only
                ' when no earlier enabled product lists the same method.
                Case "UPS1"
                    If Not main.SELECTEDPROFILE.v_UPS1Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS2"
                    If Not main.SELECTEDPROFILE.v_UPS2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS3"
                    If Not main.SELECTEDPROFILE.v_UPS3Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS4"
                    If Not main.SELECTEDPROFILE.v_UPS4Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS5"
                    If Not main.SELECTEDPROFILE.v_UPS5Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS6"
                    If Not main.SELECTEDPROFILE.v_UPS6Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS7"
                    If Not main.SELECTEDPROFILE.v_UPS7Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS8"
                    If Not main.SELECTEDPROFILE.v_UPS8Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS9"
                    If Not main.SELECTEDPROFILE.v_UPS9Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS10"
                    If Not main.SELECTEDPROFILE.v_UPS10Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS11"
                    If Not main.SELECTEDPROFILE.v_UPS11Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS12"
                    If Not main.SELECTEDPROFILE.v_UPS12Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS13"
                    If Not main.SELECTEDPROFILE.v_UPS13Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS14"
                    If Not main.SELECTEDPROFILE.v_UPS14Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS15"
                    If Not main.SELECTEDPROFILE.v_UPS15Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS16"
                    If Not main.SELECTEDPROFILE.v_UPS16Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS17"
                    If Not main.SELECTEDPROFILE.v_UPS17Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS18"
                    If Not main.SELECTEDPROFILE.v_UPS18Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS19"
                    If Not main.SELECTEDPROFILE.v_UPS19Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS20"
                    If Not main.SELECTEDPROFILE.v_UPS20Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS21"
                    If Not main.SELECTEDPROFILE.v_UPS21Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS22"
                    If Not main.SELECTEDPROFILE.v_UPS22Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS23"
                    If Not main.SELECTEDPROFILE.v_UPS23Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS24"
                    If Not main.SELECTEDPROFILE.v_UPS24Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS25"
                    If Not main.SELECTEDPROFILE.v_UPS25Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS26"
                    If Not main.SELECTEDPROFILE.v_UPS26Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "UPS27"
                    If Not main.SELECTEDPROFILE.v_UPS27Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                ' EXP products are searched next to last, before Ohne1.
                Case "EXP1"
                    If Not main.SELECTEDPROFILE.v_EXP1Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")
                Case "EXP2"
                    If Not main.SELECTEDPROFILE.v_EXP2Versandart.Contains(Lieferart) Then Continue For
                    Return row.Item("id")

                Case "Ohne1"
                    ' Ohne1 exists in the enabled table only when v_Ohne1Versandart is non-null
                    ' with at least one entry, so Contains cannot hit Nothing here.
                    If main.SELECTEDPROFILE.v_Ohne1Versandart.Contains(Lieferart) Then Return row.Item("id")
            End Select
        Next
        ' Nothing, not "", signals that no enabled product lists this delivery method.
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a fresh table of carrier products from the active profile. With all, every product
    ''' row is added. With a single carrier value, only that carrier's rows are added, and in both
    ''' cases the enabled flag is ignored. With all_enabled (the default), only rows whose profile
    ''' flag is set are added. The row order DHL, DPD Delisprint, GLS, DPD, UPS, EXP, Ohne decides
    ''' which product wins in the matching methods.
    ''' </summary>
    Public Shared Function GetVersandarten(Optional typ As VersandFirma = VersandFirma.all_enabled) As DataTable
        ' The table has no name and no primary key, so two rows could share an id without error;
        ' the lookups in GetProdukt and GetKey take the first row their filter returns. Every call
        ' starts from this empty table, so no row carries over from an earlier call.
        Dim Tab As New DataTable
        ' Columns are added without a type, so they hold strings. The enabled column therefore
        ' receives the Boolean flags as "True" or "False" text, not as Boolean values.
        Tab.Columns.Add("id")
        ' Anzeige holds the display text of a product, for example "DHL PAKET" for DHLAPI1. None
        ' of the lookups in this class read it.
        Tab.Columns.Add("Anzeige")
        ' Anbieter holds the carrier name. Delisprint and DPD rows both store "DPD" here, so
        ' filtering on Anbieter groups them together, while the VersandFirma values keep them
        ' apart.
        Tab.Columns.Add("Anbieter")
        ' Produkt holds the code that GetProdukt returns. It is fixed text for every row except
        ' GLS1 and GLS2, whose spelling depends on v_GLS_ShipItApi, and GLS3, which is empty in
        ' both variants.
        Tab.Columns.Add("Produkt")
        ' Zugang is filled only for DHL rows; all other carriers store "".
        Tab.Columns.Add("Zugang")
        ' Rows.Add fills columns by position, so every Rows.Add call below must pass its six
        ' values in the order the columns are added here: id, Anzeige, Anbieter, Produkt, Zugang,
        ' enabled. Inserting a column in the middle would shift every later value into the wrong
        ' column.
        Tab.Columns.Add("enabled")
        ' Or evaluates both comparisons; either one selects this block. The ElseIf below handles
        ' all_enabled, and any other carrier value skips both branches.
        If typ = VersandFirma.all Or typ = VersandFirma.DHL Then
            ' Produkt is a fixed code per product, while Zugang comes from the profile key for
            ' that product.
            Tab.Rows.Add("DHLAPI1", "DHL PAKET", "DHL", "V01PAK", main.selectedProfile.v_DHLAPI1Key, main.selectedProfile.v_DHLAPI1Chk)
            ' Each DHL row takes its Zugang from the Key setting with the same product number and
            ' its enabled text from the Chk flag with that number. Both are read from the profile
            ' while the row is added, so the table reflects the settings at the moment of the
            ' call.
            Tab.Rows.Add("DHLAPI2", "DHL PAKET International", "DHL", "V53WPAK", main.selectedProfile.v_DHLAPI2Key, main.selectedProfile.v_DHLAPI2Chk)
            Tab.Rows.Add("DHLAPI3", "DHL Europaket", "DHL", "V54EPAK", main.selectedProfile.v_DHLAPI3Key, main.selectedProfile.v_DHLAPI3Chk)
            Tab.Rows.Add("DHLAPI4", "DHL PAKET Taggleich", "DHL", "V06PAK", main.selectedProfile.v_DHLAPI4Key, main.selectedProfile.v_DHLAPI4Chk)
            Tab.Rows.Add("DHLAPI5", "DHL Kurier Taggleich", "DHL", "V06TG", main.selectedProfile.v_DHLAPI5Key, main.selectedProfile.v_DHLAPI5Chk)
            Tab.Rows.Add("DHLAPI6", "DHL Kurier Wunschzeit", "DHL", "V06WZ", main.selectedProfile.v_DHLAPI6Key, main.selectedProfile.v_DHLAPI6Chk)
            Tab.Rows.Add("DHLAPI7", "DHL PAKET Austria", "DHL", "V86PARCEL", main.selectedProfile.v_DHLAPI7Key, main.selectedProfile.v_DHLAPI7Chk)
            Tab.Rows.Add("DHLAPI8", "DHL PAKET Connect", "DHL", "V87PARCEL", main.selectedProfile.v_DHLAPI8Key, main.selectedProfile.v_DHLAPI8Chk)
            Tab.Rows.Add("DHLAPI10", "DHL Kleinpaket", "DHL", "V62KP", main.selectedProfile.v_DHLAPI10Key, main.selectedProfile.v_DHLAPI10Chk)
            Tab.Rows.Add("DHLAPI11", "DHL Warenpost International", "DHL", "V66WPI", main.selectedProfile.v_DHLAPI11Key, main.selectedProfile.v_DHLAPI11Chk)
        ElseIf typ = VersandFirma.all_enabled Then
            ' Only ticked products are added here, so the enabled column of these rows is always
            ' "True". The product ids, names and codes must match the block above row for row, or
            ' the full list and the enabled list would describe the same id differently. The same
            ' holds for every carrier block below.
            If main.selectedProfile.v_DHLAPI1Chk Then Tab.Rows.Add("DHLAPI1", "DHL PAKET", "DHL", "V01PAK", main.selectedProfile.v_DHLAPI1Key, main.selectedProfile.v_DHLAPI1Chk)
            ' A flag that is False skips the whole Rows.Add, so a disabled product leaves no row
            ' at all rather than a row with enabled "False". Code that counts the rows of this
            ' table therefore counts only products that passed their test.
            If main.selectedProfile.v_DHLAPI2Chk Then Tab.Rows.Add("DHLAPI2", "DHL PAKET International", "DHL", "V53WPAK", main.selectedProfile.v_DHLAPI2Key, main.selectedProfile.v_DHLAPI2Chk)
            If main.selectedProfile.v_DHLAPI3Chk Then Tab.Rows.Add("DHLAPI3", "DHL Europaket", "DHL", "V54EPAK", main.selectedProfile.v_DHLAPI3Key, main.selectedProfile.v_DHLAPI3Chk)
            If main.selectedProfile.v_DHLAPI4Chk Then Tab.Rows.Add("DHLAPI4", "DHL PAKET Taggleich", "DHL", "V06PAK", main.selectedProfile.v_DHLAPI4Key, main.selectedProfile.v_DHLAPI4Chk)
            If main.selectedProfile.v_DHLAPI5Chk Then Tab.Rows.Add("DHLAPI5", "DHL Kurier Taggleich", "DHL", "V06TG", main.selectedProfile.v_DHLAPI5Key, main.selectedProfile.v_DHLAPI5Chk)
            If main.selectedProfile.v_DHLAPI6Chk Then Tab.Rows.Add("DHLAPI6", "DHL Kurier Wunschzeit", "DHL", "V06WZ", main.selectedProfile.v_DHLAPI6Key, main.selectedProfile.v_DHLAPI6Chk)
            If main.selectedProfile.v_DHLAPI7Chk Then Tab.Rows.Add("DHLAPI7", "DHL PAKET Austria", "DHL", "V86PARCEL", main.selectedProfile.v_DHLAPI7Key, main.selectedProfile.v_DHLAPI7Chk)
            If main.selectedProfile.v_DHLAPI8Chk Then Tab.Rows.Add("DHLAPI8", "DHL PAKET Connect", "DHL", "V87PARCEL", main.selectedProfile.v_DHLAPI8Key, main.selectedProfile.v_DHLAPI8Chk)
            ' Neither this branch nor the one above adds a DHLAPI9 row, whatever its flag is set
            ' to.
            If main.selectedProfile.v_DHLAPI9Chk Then 'nur api
            End If
            If main.selectedProfile.v_DHLAPI10Chk Then Tab.Rows.Add("DHLAPI10", "DHL Kleinpaket", "DHL", "V62KP", main.selectedProfile.v_DHLAPI10Key, main.selectedProfile.v_DHLAPI10Chk)
            If main.selectedProfile.v_DHLAPI11Chk Then Tab.Rows.Add("DHLAPI11", "DHL Warenpost International", "DHL", "V66WPI", main.selectedProfile.v_DHLAPI11Key, main.selectedProfile.v_DHLAPI11Chk)
        End If

        ' DPDPrint, not DPD, selects this block. With typ set to DPD the code skips both branches
        ' here and produces only the DPD1 to DPD15 rows further down.
        If typ = VersandFirma.all Or typ = VersandFirma.DPDPrint Then
            ' DPD Delisprint rows carry no Zugang; their Produkt codes are fixed text.
            Tab.Rows.Add("DPDDelisprint1", "DPD Classic", "DPD", "NP", "", main.selectedProfile.v_DPDDelisprint1Chk)
            ' Delisprint Produkt codes mix letters and digits and are stored exactly as written,
            ' including the mixed-case "Mail".
            Tab.Rows.Add("DPDDelisprint2", "DPD Mail", "DPD", "Mail", "", main.selectedProfile.v_DPDDelisprint2Chk)
            ' Display names such as "DPD 18:00 / GUA" contain slashes and colons and are stored
            ' unchanged; the lookups in this class go by id, not by display name.
            Tab.Rows.Add("DPDDelisprint3", "DPD 18:00 / GUA", "DPD", "E18", "", main.selectedProfile.v_DPDDelisprint3Chk)
            Tab.Rows.Add("DPDDelisprint4", "DPD 12:00", "DPD", "E12", "", main.selectedProfile.v_DPDDelisprint4Chk)
            Tab.Rows.Add("DPDDelisprint5", "DPD 10:00", "DPD", "E10", "", main.selectedProfile.v_DPDDelisprint5Chk)
            Tab.Rows.Add("DPDDelisprint6", "DPD 8:30", "DPD", "E830", "", main.selectedProfile.v_DPDDelisprint6Chk)
            Tab.Rows.Add("DPDDelisprint7", "DPD B2C Retoure", "DPD", "B2CR", "", main.selectedProfile.v_DPDDelisprint7Chk)
            Tab.Rows.Add("DPDDelisprint8", "DPD Max", "DPD", "MAX", "", main.selectedProfile.v_DPDDelisprint8Chk)
            Tab.Rows.Add("DPDDelisprint9", "DPD Express", "DPD", "IE2", "", main.selectedProfile.v_DPDDelisprint9Chk)
            Tab.Rows.Add("DPDDelisprint10", "DPD Same Day", "DPD", "SD", "", main.selectedProfile.v_DPDDelisprint10Chk)
            Tab.Rows.Add("DPDDelisprint11", "DPD Parcel Letter", "DPD", "PL", "", main.selectedProfile.v_DPDDelisprint11Chk)
            Tab.Rows.Add("DPDDelisprint12", "DPD Classic Small", "DPD", "SP", "", main.selectedProfile.v_DPDDelisprint12Chk)
            Tab.Rows.Add("DPDDelisprint13", "DPD Express Eco", "DPD", "EECN", "", main.selectedProfile.v_DPDDelisprint13Chk)
            Tab.Rows.Add("DPDDelisprint14", "DPD Express Eco Small", "DPD", "EECS", "", main.selectedProfile.v_DPDDelisprint14Chk)
        ElseIf typ = VersandFirma.all_enabled Then
            ' Each Delisprint row is gated by its own Chk flag, so any subset of the fourteen
            ' products can be enabled, and the rows keep their numeric order whichever of them are
            ' ticked.
            If main.selectedProfile.v_DPDDelisprint1Chk Then Tab.Rows.Add("DPDDelisprint1", "DPD Classic", "DPD", "NP", "", main.selectedProfile.v_DPDDelisprint1Chk)
            If main.selectedProfile.v_DPDDelisprint2Chk Then Tab.Rows.Add("DPDDelisprint2", "DPD Mail", "DPD", "Mail", "", main.selectedProfile.v_DPDDelisprint2Chk)
            If main.selectedProfile.v_DPDDelisprint3Chk Then Tab.Rows.Add("DPDDelisprint3", "DPD 18:00 / GUA", "DPD", "E18", "", main.selectedProfile.v_DPDDelisprint3Chk)
            If main.selectedProfile.v_DPDDelisprint4Chk Then Tab.Rows.Add("DPDDelisprint4", "DPD 12:00", "DPD", "E12", "", main.selectedProfile.v_DPDDelisprint4Chk)
            If main.selectedProfile.v_DPDDelisprint5Chk Then Tab.Rows.Add("DPDDelisprint5", "DPD 10:00", "DPD", "E10", "", main.selectedProfile.v_DPDDelisprint5Chk)
            If main.selectedProfile.v_DPDDelisprint6Chk Then Tab.Rows.Add("DPDDelisprint6", "DPD 8:30", "DPD", "E830", "", main.selectedProfile.v_DPDDelisprint6Chk)
            If main.selectedProfile.v_DPDDelisprint7Chk Then Tab.Rows.Add("DPDDelisprint7", "DPD B2C Retoure", "DPD", "B2CR", "", main.selectedProfile.v_DPDDelisprint7Chk)
            If main.selectedProfile.v_DPDDelisprint8Chk Then Tab.Rows.Add("DPDDelisprint8", "DPD Max", "DPD", "MAX", "", main.selectedProfile.v_DPDDelisprint8Chk)
            If main.selectedProfile.v_DPDDelisprint9Chk Then Tab.Rows.Add("DPDDelisprint9", "DPD Express", "DPD", "IE2", "", main.selectedProfile.v_DPDDelisprint9Chk)
            If main.selectedProfile.v_DPDDelisprint10Chk Then Tab.Rows.Add("DPDDelisprint10", "DPD Same Day", "DPD", "SD", "", main.selectedProfile.v_DPDDelisprint10Chk)
            If main.selectedProfile.v_DPDDelisprint11Chk Then Tab.Rows.Add("DPDDelisprint11", "DPD Parcel Letter", "DPD", "PL", "", main.selectedProfile.v_DPDDelisprint11Chk)
            If main.selectedProfile.v_DPDDelisprint12Chk Then Tab.Rows.Add("DPDDelisprint12", "DPD Classic Small", "DPD", "SP", "", main.selectedProfile.v_DPDDelisprint12Chk)
            If main.selectedProfile.v_DPDDelisprint13Chk Then Tab.Rows.Add("DPDDelisprint13", "DPD Express Eco", "DPD", "EECN", "", main.selectedProfile.v_DPDDelisprint13Chk)
            If main.selectedProfile.v_DPDDelisprint14Chk Then Tab.Rows.Add("DPDDelisprint14", "DPD Express Eco Small", "DPD", "EECS", "", main.selectedProfile.v_DPDDelisprint14Chk)
        End If

        ' With typ set to all or GLS, all three GLS rows are added whatever their flags say; the
        ' flag only fills the enabled column.
        If typ = VersandFirma.all Or typ = VersandFirma.GLS Then
            ' v_GLS_ShipItApi selects one of two spellings for the GLS1 and GLS2 product codes,
            ' read at call time. GLS3 has an empty Produkt in both cases.
            If main.SELECTEDPROFILE.v_GLS_ShipItApi = True Then
                ' With v_GLS_ShipItApi set, the codes for GLS1 and GLS2 use the spelling that
                ' begins with service_ and puts the words in the other order.
                Tab.Rows.Add("GLS1", "GLS FlexDeliveryService", "GLS", "service_flexdelivery", "", main.selectedProfile.v_GLS1Chk)
                Tab.Rows.Add("GLS2", "GLS Guaranteed24Service", "GLS", "service_guaranteed24", "", main.selectedProfile.v_GLS2Chk)
                Tab.Rows.Add("GLS3", "GLS EuroBusinessParcel", "GLS", "", "", main.selectedProfile.v_GLS3Chk)
            Else
                ' Without the setting, GLS1 and GLS2 get the other spelling, with no prefix and
                ' the words joined. Ids, display names and the empty GLS3 code are the same in
                ' both variants, so only Produkt differs.
                Tab.Rows.Add("GLS1", "GLS FlexDeliveryService", "GLS", "flexdeliveryservice", "", main.selectedProfile.v_GLS1Chk)
                Tab.Rows.Add("GLS2", "GLS Guaranteed24Service", "GLS", "guaranteed24service", "", main.selectedProfile.v_GLS2Chk)
                Tab.Rows.Add("GLS3", "GLS EuroBusinessParcel", "GLS", "", "", main.selectedProfile.v_GLS3Chk)
            End If
        ElseIf typ = VersandFirma.all_enabled Then
            ' The same switch applies to the enabled-only rows, so both branches must list the
            ' same codes.
            If main.SELECTEDPROFILE.v_GLS_ShipItApi = True Then
                ' Here the ShipIt switch is checked first and each flag second, so a disabled GLS
                ' product is left out in either variant and an enabled one receives the code of
                ' the variant that is active during this call.
                If main.selectedProfile.v_GLS1Chk Then Tab.Rows.Add("GLS1", "GLS FlexDeliveryService", "GLS", "service_flexdelivery", "", main.selectedProfile.v_GLS1Chk)
                If main.selectedProfile.v_GLS2Chk Then Tab.Rows.Add("GLS2", "GLS Guaranteed24Service", "GLS", "service_guaranteed24", "", main.selectedProfile.v_GLS2Chk)
                If main.selectedProfile.v_GLS3Chk Then Tab.Rows.Add("GLS3", "GLS EuroBusinessParcel", "GLS", "", "", main.selectedProfile.v_GLS3Chk)
            Else
                If main.selectedProfile.v_GLS1Chk Then Tab.Rows.Add("GLS1", "GLS FlexDeliveryService", "GLS", "flexdeliveryservice", "", main.selectedProfile.v_GLS1Chk)
                If main.selectedProfile.v_GLS2Chk Then Tab.Rows.Add("GLS2", "GLS Guaranteed24Service", "GLS", "guaranteed24service", "", main.selectedProfile.v_GLS2Chk)
                If main.selectedProfile.v_GLS3Chk Then Tab.Rows.Add("GLS3", "GLS EuroBusinessParcel", "GLS", "", "", main.selectedProfile.v_GLS3Chk)
            End If
        End If

        ' typ set to all or DPD selects the fifteen DPD rows; DPDPrint does not.
        If typ = VersandFirma.all Or typ = VersandFirma.DPD Then
            ' DPD product codes are numbers held as text.
            Tab.Rows.Add("DPD1", "Classic", "DPD", "0", "", main.selectedProfile.v_DPD1Chk)
            ' DPD codes are digit strings but are not in id order: DPD2 carries "13" while DPD3
            ' carries "11", so the code cannot be worked out from the number in the id and has to
            ' be read from the table.
            Tab.Rows.Add("DPD2", "Express 18:00", "DPD", "13", "", main.selectedProfile.v_DPD2Chk)
            Tab.Rows.Add("DPD3", "Express 12:00", "DPD", "11", "", main.selectedProfile.v_DPD3Chk)
            Tab.Rows.Add("DPD4", "Express 10:00", "DPD", "9", "", main.selectedProfile.v_DPD4Chk)
            Tab.Rows.Add("DPD5", "Express 8:30", "DPD", "7", "", main.selectedProfile.v_DPD5Chk)
            Tab.Rows.Add("DPD6", "Express International", "DPD", "17", "", main.selectedProfile.v_DPD6Chk)
            Tab.Rows.Add("DPD7", "Classic Nachnahme", "DPD", "2", "", main.selectedProfile.v_DPD7Chk)
            Tab.Rows.Add("DPD8", "Express 18:00 Nachnahme", "DPD", "14", "", main.selectedProfile.v_DPD8Chk)
            Tab.Rows.Add("DPD9", "Express 12:00 Nachnahme", "DPD", "12", "", main.selectedProfile.v_DPD9Chk)
            Tab.Rows.Add("DPD10", "Express 10:00 Nachnahme", "DPD", "10", "", main.selectedProfile.v_DPD10Chk)
            Tab.Rows.Add("DPD11", "Express 8:30 Nachnahme", "DPD", "8", "", main.selectedProfile.v_DPD11Chk)
            Tab.Rows.Add("DPD12", "Express 12:00 Samstag", "DPD", "15", "", main.selectedProfile.v_DPD12Chk)
            Tab.Rows.Add("DPD13", "Express 12:00 Samstag Nachnahme", "DPD", "16", "", main.selectedProfile.v_DPD13Chk)
            Tab.Rows.Add("DPD14", "Classic Predict", "DPD", "1", "", main.selectedProfile.v_DPD14Chk)
            Tab.Rows.Add("DPD15", "Classic Predict Nachnahme", "DPD", "3", "", main.selectedProfile.v_DPD15Chk)
        ElseIf typ = VersandFirma.all_enabled Then
            ' Each flag is read from the profile at the moment of the call. When all fifteen flags
            ' are set, the same fifteen rows are added in the same order as for typ set to all.
            If main.selectedProfile.v_DPD1Chk Then Tab.Rows.Add("DPD1", "Classic", "DPD", "0", "", main.selectedProfile.v_DPD1Chk)
            If main.selectedProfile.v_DPD2Chk Then Tab.Rows.Add("DPD2", "Express 18:00", "DPD", "13", "", main.selectedProfile.v_DPD2Chk)
            If main.selectedProfile.v_DPD3Chk Then Tab.Rows.Add("DPD3", "Express 12:00", "DPD", "11", "", main.selectedProfile.v_DPD3Chk)
            If main.selectedProfile.v_DPD4Chk Then Tab.Rows.Add("DPD4", "Express 10:00", "DPD", "9", "", main.selectedProfile.v_DPD4Chk)
            If main.selectedProfile.v_DPD5Chk Then Tab.Rows.Add("DPD5", "Express 8:30", "DPD", "7", "", main.selectedProfile.v_DPD5Chk)
            If main.selectedProfile.v_DPD6Chk Then Tab.Rows.Add("DPD6", "Express International", "DPD", "17", "", main.selectedProfile.v_DPD6Chk)
            If main.selectedProfile.v_DPD7Chk Then Tab.Rows.Add("DPD7", "Classic Nachnahme", "DPD", "2", "", main.selectedProfile.v_DPD7Chk)
            If main.selectedProfile.v_DPD8Chk Then Tab.Rows.Add("DPD8", "Express 18:00 Nachnahme", "DPD", "14", "", main.selectedProfile.v_DPD8Chk)
            If main.selectedProfile.v_DPD9Chk Then Tab.Rows.Add("DPD9", "Express 12:00 Nachnahme", "DPD", "12", "", main.selectedProfile.v_DPD9Chk)
            If main.selectedProfile.v_DPD10Chk Then Tab.Rows.Add("DPD10", "Express 10:00 Nachnahme", "DPD", "10", "", main.selectedProfile.v_DPD10Chk)
            If main.selectedProfile.v_DPD11Chk Then Tab.Rows.Add("DPD11", "Express 8:30 Nachnahme", "DPD", "8", "", main.selectedProfile.v_DPD11Chk)
            If main.selectedProfile.v_DPD12Chk Then Tab.Rows.Add("DPD12", "Express 12:00 Samstag", "DPD", "15", "", main.selectedProfile.v_DPD12Chk)
            If main.selectedProfile.v_DPD13Chk Then Tab.Rows.Add("DPD13", "Express 12:00 Samstag Nachnahme", "DPD", "16", "", main.selectedProfile.v_DPD13Chk)
            If main.selectedProfile.v_DPD14Chk Then Tab.Rows.Add("DPD14", "Classic Predict", "DPD", "1", "", main.selectedProfile.v_DPD14Chk)
            If main.selectedProfile.v_DPD15Chk Then Tab.Rows.Add("DPD15", "Classic Predict Nachnahme", "DPD", "3", "", main.selectedProfile.v_DPD15Chk)
        End If

        ' UPS rows are added in both branches in the same order, UPS1 to UPS27.
        If typ = VersandFirma.all Or typ = VersandFirma.UPS Then
            ' UPS codes are text, so leading zeros such as "07" and "01" are kept. Some codes,
            ' such as "M2", are not numeric at all.
            Tab.Rows.Add("UPS1", "UPS Standard", "UPS", "11", "", main.selectedProfile.v_UPS1Chk)
            ' Some UPS display names contain symbols such as ® and ™; they are stored as ordinary
            ' characters of the name.
            Tab.Rows.Add("UPS2", "UPS Saver", "UPS", "65", "", main.selectedProfile.v_UPS2Chk)
            ' Code "07" stays a two-character string, since the Produkt column holds text and the
            ' value is never converted to a number.
            Tab.Rows.Add("UPS3", "Express", "UPS", "07", "", main.selectedProfile.v_UPS3Chk)
            Tab.Rows.Add("UPS4", "Express Plus", "UPS", "54", "", main.selectedProfile.v_UPS4Chk)
            Tab.Rows.Add("UPS5", "Ground", "UPS", "03", "", main.selectedProfile.v_UPS5Chk)
            Tab.Rows.Add("UPS6", "Expedited", "UPS", "08", "", main.selectedProfile.v_UPS6Chk)
            Tab.Rows.Add("UPS7", "3 Day Select", "UPS", "12", "", main.selectedProfile.v_UPS7Chk)
            Tab.Rows.Add("UPS8", "Next Day Air", "UPS", "01", "", main.selectedProfile.v_UPS8Chk)
            Tab.Rows.Add("UPS9", "2nd Day Air", "UPS", "02", "", main.selectedProfile.v_UPS9Chk)
            Tab.Rows.Add("UPS10", "Next Day Air Saver", "UPS", "13", "", main.selectedProfile.v_UPS10Chk)
            Tab.Rows.Add("UPS11", "UPS Next Day Air® Early", "UPS", "14", "", main.selectedProfile.v_UPS11Chk)
            Tab.Rows.Add("UPS12", "2nd Day Air A.M.", "UPS", "59", "", main.selectedProfile.v_UPS12Chk)
            Tab.Rows.Add("UPS13", "First Class Mail", "UPS", "M2", "", main.selectedProfile.v_UPS13Chk)
            Tab.Rows.Add("UPS14", "Priority Mail", "UPS", "M3", "", main.selectedProfile.v_UPS14Chk)
            Tab.Rows.Add("UPS15", "Expedited MaiI Innovations", "UPS", "M4", "", main.selectedProfile.v_UPS15Chk)
            Tab.Rows.Add("UPS16", "Priority Mail Innovations", "UPS", "M5", "", main.selectedProfile.v_UPS16Chk)
            Tab.Rows.Add("UPS17", "Economy Mail Innovations", "UPS", "M6", "", main.selectedProfile.v_UPS17Chk)
            Tab.Rows.Add("UPS18", "MaiI Innovations (MI) Returns", "UPS", "M7", "", main.selectedProfile.v_UPS18Chk)
            Tab.Rows.Add("UPS19", "UPS Access Point™ Economy", "UPS", "70", "", main.selectedProfile.v_UPS19Chk)
            Tab.Rows.Add("UPS20", "UPS Worldwide Express Freight Midday", "UPS", "71", "", main.selectedProfile.v_UPS20Chk)
            Tab.Rows.Add("UPS21", "UPS Express®12:00", "UPS", "74", "", main.selectedProfile.v_UPS21Chk)
            Tab.Rows.Add("UPS22", "UPS Today Standard", "UPS", "82", "", main.selectedProfile.v_UPS22Chk)
            Tab.Rows.Add("UPS23", "UPS Today Dedicated Courier", "UPS", "83", "", main.selectedProfile.v_UPS23Chk)
            Tab.Rows.Add("UPS24", "UPS Today Intercity", "UPS", "84", "", main.selectedProfile.v_UPS24Chk)
            Tab.Rows.Add("UPS25", "UPS Today Express", "UPS", "85", "", main.selectedProfile.v_UPS25Chk)
            Tab.Rows.Add("UPS26", "UPS Today Express Saver", "UPS", "86", "", main.selectedProfile.v_UPS26Chk)
            Tab.Rows.Add("UPS27", "UPS Worldwide Express Freight", "UPS", "96", "", main.selectedProfile.v_UPS27Chk)
        ElseIf typ = VersandFirma.all_enabled Then
            ' The enabled UPS rows keep the UPS1 to UPS27 order, so when two enabled UPS products
            ' share a delivery method or a Kennung, the lower number wins in the matching methods.
            If main.selectedProfile.v_UPS1Chk Then Tab.Rows.Add("UPS1", "UPS Standard", "UPS", "11", "", main.selectedProfile.v_UPS1Chk)
            If main.selectedProfile.v_UPS2Chk Then Tab.Rows.Add("UPS2", "UPS Saver", "UPS", "65", "", main.selectedProfile.v_UPS2Chk)
            If main.selectedProfile.v_UPS3Chk Then Tab.Rows.Add("UPS3", "Express", "UPS", "07", "", main.selectedProfile.v_UPS3Chk)
            If main.selectedProfile.v_UPS4Chk Then Tab.Rows.Add("UPS4", "Express Plus", "UPS", "54", "", main.selectedProfile.v_UPS4Chk)
            If main.selectedProfile.v_UPS5Chk Then Tab.Rows.Add("UPS5", "Ground", "UPS", "03", "", main.selectedProfile.v_UPS5Chk)
            If main.selectedProfile.v_UPS6Chk Then Tab.Rows.Add("UPS6", "Expedited", "UPS", "08", "", main.selectedProfile.v_UPS6Chk)
            If main.selectedProfile.v_UPS7Chk Then Tab.Rows.Add("UPS7", "3 Day Select", "UPS", "12", "", main.selectedProfile.v_UPS7Chk)
            If main.selectedProfile.v_UPS8Chk Then Tab.Rows.Add("UPS8", "Next Day Air", "UPS", "01", "", main.selectedProfile.v_UPS8Chk)
            If main.selectedProfile.v_UPS9Chk Then Tab.Rows.Add("UPS9", "2nd Day Air", "UPS", "02", "", main.selectedProfile.v_UPS9Chk)
            If main.selectedProfile.v_UPS10Chk Then Tab.Rows.Add("UPS10", "Next Day Air Saver", "UPS", "13", "", main.selectedProfile.v_UPS10Chk)
            If main.selectedProfile.v_UPS11Chk Then Tab.Rows.Add("UPS11", "UPS Next Day Air® Early", "UPS", "14", "", main.selectedProfile.v_UPS11Chk)
            If main.selectedProfile.v_UPS12Chk Then Tab.Rows.Add("UPS12", "2nd Day Air A.M.", "UPS", "59", "", main.selectedProfile.v_UPS12Chk)
            If main.selectedProfile.v_UPS13Chk Then Tab.Rows.Add("UPS13", "First Class Mail", "UPS", "M2", "", main.selectedProfile.v_UPS13Chk)
            If main.selectedProfile.v_UPS14Chk Then Tab.Rows.Add("UPS14", "Priority Mail", "UPS", "M3", "", main.selectedProfile.v_UPS14Chk)
            If main.selectedProfile.v_UPS15Chk Then Tab.Rows.Add("UPS15", "Expedited MaiI Innovations", "UPS", "M4", "", main.selectedProfile.v_UPS15Chk)
            If main.selectedProfile.v_UPS16Chk Then Tab.Rows.Add("UPS16", "Priority Mail Innovations", "UPS", "M5", "", main.selectedProfile.v_UPS16Chk)
            If main.selectedProfile.v_UPS17Chk Then Tab.Rows.Add("UPS17", "Economy Mail Innovations", "UPS", "M6", "", main.selectedProfile.v_UPS17Chk)
            If main.selectedProfile.v_UPS18Chk Then Tab.Rows.Add("UPS18", "MaiI Innovations (MI) Returns", "UPS", "M7", "", main.selectedProfile.v_UPS18Chk)
            If main.selectedProfile.v_UPS19Chk Then Tab.Rows.Add("UPS19", "UPS Access Point™ Economy", "UPS", "70", "", main.selectedProfile.v_UPS19Chk)
            If main.selectedProfile.v_UPS20Chk Then Tab.Rows.Add("UPS20", "UPS Worldwide Express Freight Midday", "UPS", "71", "", main.selectedProfile.v_UPS20Chk)
            If main.selectedProfile.v_UPS21Chk Then Tab.Rows.Add("UPS21", "UPS Express®12:00", "UPS", "74", "", main.selectedProfile.v_UPS21Chk)
            If main.selectedProfile.v_UPS22Chk Then Tab.Rows.Add("UPS22", "UPS Today Standard", "UPS", "82", "", main.selectedProfile.v_UPS22Chk)
            If main.selectedProfile.v_UPS23Chk Then Tab.Rows.Add("UPS23", "UPS Today Dedicated Courier", "UPS", "83", "", main.selectedProfile.v_UPS23Chk)
            If main.selectedProfile.v_UPS24Chk Then Tab.Rows.Add("UPS24", "UPS Today Intercity", "UPS", "84", "", main.selectedProfile.v_UPS24Chk)
            If main.selectedProfile.v_UPS25Chk Then Tab.Rows.Add("UPS25", "UPS Today Express", "UPS", "85", "", main.selectedProfile.v_UPS25Chk)
            If main.selectedProfile.v_UPS26Chk Then Tab.Rows.Add("UPS26", "UPS Today Express Saver", "UPS", "86", "", main.selectedProfile.v_UPS26Chk)
            If main.selectedProfile.v_UPS27Chk Then Tab.Rows.Add("UPS27", "UPS Worldwide Express Freight", "UPS", "96", "", main.selectedProfile.v_UPS27Chk)
        End If

        ' EXP is selected by typ set to all or EXP; the two EXP products differ only in id,
        ' display name, code and flag.
        If typ = VersandFirma.all Or typ = VersandFirma.EXP Then
            ' For EXP the Produkt column repeats the id.
            Tab.Rows.Add("EXP1", "Emons", "EXP", "EXP1", "", main.selectedProfile.v_EXP1Chk)
            Tab.Rows.Add("EXP2", "Hellmann", "EXP", "EXP2", "", main.selectedProfile.v_EXP2Chk)
        ElseIf typ = VersandFirma.all_enabled Then
            ' EXP1 and EXP2 each depend on their own Chk flag, so either, both or neither may
            ' appear in the enabled table.
            If main.selectedProfile.v_EXP1Chk Then Tab.Rows.Add("EXP1", "Emons", "EXP", "EXP1", "", main.selectedProfile.v_EXP1Chk)
            If main.selectedProfile.v_EXP2Chk Then Tab.Rows.Add("EXP2", "Hellmann", "EXP", "EXP2", "", main.selectedProfile.v_EXP2Chk)
        End If

        ' typ set to all or Ohne adds Ohne1 without reading the profile at all, so the full list
        ' always ends with this row.
        If typ = VersandFirma.all Or typ = VersandFirma.Ohne Then
            ' Ohne1 has no profile flag. It is always listed for all or Ohne, with enabled set to
            ' "True".
            Tab.Rows.Add("Ohne1", "ohne Label", "Ohne", "Ohne1", "", True)
      ElseIf typ = VersandFirma.all_enabled Then
         ' Under all_enabled, Ohne1 counts as enabled exactly when v_Ohne1Versandart holds at
         ' least one entry; it has no flag of its own. The Nothing test comes first because Count
         ' on a Nothing list would throw.
         If main.SELECTEDPROFILE.v_Ohne1Versandart IsNot Nothing Then
            ' An existing but empty list leaves Ohne1 out of the enabled table, which also removes
            ' it from every lookup built on that table: GetProdukt("Ohne1") then fails like any
            ' other disabled id, and neither matching method can return Ohne1.
            If main.SELECTEDPROFILE.v_Ohne1Versandart.Count > 0 Then
               ' The row stores True as its enabled value, which the text column turns into "True"
               ' just like the flags of the other rows.
               Tab.Rows.Add("Ohne1", "ohne Label", "Ohne", "Ohne1", "", True)
            End If
         End If
      End If

        ' A new table is returned on every call; changes made to it do not reach the profile.
        Return Tab
    End Function

    ''' <summary>
    ''' Trims src and cuts it to at most maxlength characters; Nothing or "" gives "". For example,
    ''' "  Lager Nord  " with 5 gives "Lager". "Ab cd" with 3 is cut to "Ab ", and the final Trim
    ''' makes it "Ab". A negative maxlength throws in Substring for any non-empty src; 0 gives "".
    ''' </summary>
    Public Shared Function Trimlength(src As String, maxlength As Integer) As String
        ' Only Nothing and "" take this branch. A string of spaces goes on to the ElseIf, where
        ' its trimmed length 0 is compared with maxlength, and either way the final Trim returns
        ' "".
        If String.IsNullOrEmpty(src) Then
            ' Replacing Nothing with "" lets the final Trim run without a null check, so callers
            ' always receive a String, never Nothing.
            src = ""
        ElseIf src.Trim.Length >= maxlength Then
            ' Substring starts at 0 on the already trimmed text, so leading spaces never count
            ' toward the limit. The branch runs only when the trimmed length is at least
            ' maxlength, so Substring stays in range, and a text exactly maxlength long is
            ' returned whole.
            src = src.Trim.Substring(0, maxlength)
        End If
        ' Trimming again after the cut removes a space left at the cut point, so a result can be
        ' shorter than maxlength.
        Return src.Trim
    End Function
    ''' <summary>
    ''' Shipit Transfer AB_NAME
    ''' 1/2/3
    ''' </summary>
    ''' <param name="Namefeldnummer">1/2/3</param>
    Public Shared Function ABSName(row As DataRow, Namefeldnummer As Integer, maxlenght As Integer) As String
        Dim name1 As String = String.Empty
        Dim name2 As String = String.Empty
        Dim name3 As String = String.Empty

        ' ToString turns DBNull into "", so a missing company counts as empty.
        If String.IsNullOrEmpty(row.Item("ABS_Firma").ToString.Trim) Then
            If (row.Item("ABS_Name").ToString.Trim + " " & row.Item("ABS_Vorname")).ToString.Trim.Length < maxlenght + 1 Then
                ' The fitting case joins first name and last name in the order Vorname, Name. The
                ' test above measured the two parts in the other order, which has the same length,
                ' and the line is not passed through Trimlength.
                name1 = row.Item("ABS_Vorname") & " " & row.Item("ABS_Name")
            Else
                ' When the pair is too long, first name and last name go to separate lines, each
                ' cut to maxlenght by Trimlength. The values are passed as Object and converted to
                ' String implicitly, so a DBNull in either column raises InvalidCastException here
                ' rather than giving an empty line.
                name1 = Trimlength(row.Item("ABS_Vorname"), maxlenght)
                name2 = Trimlength(row.Item("ABS_Name"), maxlenght)
            End If
        Else
            name1 = Trimlength(row.Item("ABS_Firma"), maxlenght)
            ' This is the same fit test as above, applied to the person line under the company.
            If (row.Item("ABS_Name").ToString.Trim + " " + row.Item("ABS_Vorname").ToString.Trim).ToString.Trim.Length < maxlenght + 1 Then
                ' Here both parts are trimmed before joining, so the person line holds exactly the
                ' text whose length was just tested and needs no further cut.
                name2 = row.Item("ABS_Vorname").ToString.Trim + " " + row.Item("ABS_Name").ToString.Trim
            Else
                name2 = Trimlength(row.Item("ABS_Vorname"), maxlenght)
                name3 = Trimlength(row.Item("ABS_Name"), maxlenght)
            End If
        End If
        If String.IsNullOrEmpty(name2) Then
            If Not String.IsNullOrEmpty(row.Item("ABS_Zusatz").ToString.Trim) And Not String.IsNullOrEmpty(row.Item("ABS_Ansprech").ToString.Trim) Then
                name2 = Trimlength(row.Item("ABS_Zusatz"), maxlenght)
                name3 = Trimlength(row.Item("ABS_Ansprech"), maxlenght)
            End If
            If Not String.IsNullOrEmpty(row.Item("ABS_Zusatz").ToString.Trim) Or Not String.IsNullOrEmpty(row.Item("ABS_Ansprech").ToString.Trim) Then
                If Not String.IsNullOrEmpty(row.Item("ABS_Zusatz").ToString.Trim) Then
                    name2 = Trimlength(row.Item("ABS_Zusatz"), maxlenght)
                Else
                    name2 = Trimlength(row.Item("ABS_Ansprech"), maxlenght)
                End If
            End If
        Else
            If String.IsNullOrEmpty(name3) And Not String.IsNullOrEmpty(row.Item("ABS_Zusatz").ToString.Trim + row.Item("ABS_Ansprech").ToString.Trim) Then
                name3 = Trimlength(row.Item("ABS_Zusatz").ToString.Trim + " " + row.Item("ABS_Ansprech").ToString.Trim, maxlenght)
            End If
        End If

        ' The pipe replacement runs after shortening and swaps one character for one, so line
        ' lengths do not change.
        Select Case Namefeldnummer
            Case 1
                Return name1.Replace("|", ",")
            Case 2
                Return name2.Replace("|", ",")
            Case Else
                Return name3.Replace("|", ",")
        End Select
    End Function
    ''' <summary>
    ''' GetLieferAdress_Name
    ''' 1/2/3
    ''' </summary>
    Public Shared Function Name(row As DataRow, Namefeldnummer As Integer, maxlenght As Integer) As String
        Dim name1 As String = String.Empty
        Dim name2 As String = String.Empty
        Dim name3 As String = String.Empty
        ' ToString turns DBNull into "", so a missing company counts as empty.
        If String.IsNullOrEmpty(row.Item("Anschrift_Firma").ToString.Trim) Then
            name1 = Trimlength(row.Item("Anschrift_Vorname").ToString.Trim + " " + row.Item("Anschrift_Name").ToString.Trim, maxlenght)
        Else
            name1 = Trimlength(row.Item("Anschrift_Firma"), maxlenght)
            name2 = Trimlength(row.Item("Anschrift_Vorname").ToString.Trim + " " + row.Item("Anschrift_Name").ToString.Trim, maxlenght)
        End If
        If String.IsNullOrEmpty(name2) Then
            If Not String.IsNullOrEmpty(row.Item("Anschrift_Zusatz").ToString.Trim) And Not String.IsNullOrEmpty(row.Item("Anschrift_Ansprech").ToString.Trim) Then
                name2 = Trimlength(row.Item("Anschrift_Zusatz").ToString.Trim, maxlenght)
                name3 = Trimlength(row.Item("Anschrift_Ansprech").ToString.Trim, maxlenght)
            End If
            If Not String.IsNullOrEmpty(row.Item("Anschrift_Zusatz").ToString.Trim) Or Not String.IsNullOrEmpty(row.Item("Anschrift_Ansprech").ToString.Trim) Then
                If Not String.IsNullOrEmpty(row.Item("Anschrift_Zusatz").ToString.Trim) Then
                    name2 = Trimlength(row.Item("Anschrift_Zusatz").ToString.Trim, maxlenght)
                Else
                    name2 = Trimlength(row.Item("Anschrift_Ansprech").ToString.Trim, maxlenght)
                End If
            End If
        ElseIf String.IsNullOrEmpty(name3) And Not String.IsNullOrEmpty(row.Item("Anschrift_Zusatz").ToString.Trim + row.Item("Anschrift_Ansprech").ToString.Trim) Then
            name3 = Trimlength(row.Item("Anschrift_Zusatz").ToString.Trim + " " + row.Item("Anschrift_Ansprech").ToString.Trim, maxlenght)
        End If

        ' The pipe replacement runs after shortening, so line lengths do not change.
        Select Case Namefeldnummer
            Case 1
                Return name1.Replace("|", ",")
            Case 2
                Return name2.Replace("|", ",")
            Case Else
                Return name3.Replace("|", ",")
        End Select
    End Function
    ''' <summary>
    ''' Versandart.GetIsoCode("Deutschland", Versandart.isocode.ISO_3166_2)
    ''' </summary>
    Public Shared Function GetIsoCode(country As String, code As isocode) As String
        ' Returns the requested field of the first isocodes line that starts with country,
        ' ignoring case. An empty or Nothing country counts as "Deutschland". No match gives "".
        If String.IsNullOrEmpty(country) Then country = "Deutschland"
        ' Any two-character input is taken to be a code already and returned unchanged, whatever
        ' column was asked for. "DE" with ISO_3166_ALPHA_3 returns "DE", and "de" stays
        ' lower-case. Surrounding spaces are not trimmed, so " DE" goes to the name search
        ' instead, finds no line and returns "".
        If country.Length = 2 Then
            ' Even a pair that appears in no line, such as "ZZ", is returned as given, so this
            ' path cannot tell a known two-letter code from an unknown one. A country name of
            ' exactly two characters would also take this path rather than the name search.
            Return country
        Else
            ' Array order is the match priority, and the first hit ends the search.
            For Each iso In Versandart.isocodes
                ' The prefix test runs on the whole line, ignoring case, so a partial name matches
                ' the first line that begins with it. "D" finds "Dänemark" first, and "Kongo"
                ' finds "Kongo, Demokratische Republik" ahead of "Republik Kongo". Input
                ' containing a semicolon can reach into the code fields.
                If iso.ToLower.StartsWith(country.ToLower) Then
                    ' Splits on ';' and picks the column by the enum's number; the isocode value
                    ' converts to the array index implicitly.
                    Return iso.Split(";")(code)
                End If
            Next
            ' An unknown name returns "" rather than Nothing.
            Return ""
        End If
    End Function

End Class
