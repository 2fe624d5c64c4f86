' TIPSY45.tcl: the columns of *AppType TIPSY45, the layout of the .rgm files TIPSY writes for Fansier and
' ZENREMEX (plainest working set). ID<TAB>name<TAB>units<TAB>decimals. The IDs are the *ColID numbers
' TIPSY writes; a column's place in the list must equal its ID, so the IDs TIPSY leaves out hold (unused).
*COLUMNS
0	Year	yr	0
1	BasalArea000	m2/ha	1
2	(unused)
3	BasalArea125	m2/ha	1
4	BasalArea175	m2/ha	1
5	(unused)
6	(unused)
7	(unused)
8	(unused)
9	(unused)
10	Crown Cover	%	1
11	mean crown length	m	1
12	MeanDBHg000	cm	1
13	(unused)
14	MeanDBHg125	cm	1
15	MeanDBHg175	cm	1
16	(unused)
17	(unused)
18	(unused)
19	(unused)
20	(unused)
21	Height	m	1
22	Logs Grade H		1
23	Logs Grade I		1
24	Logs Grade J		1
25	Logs Grade U		1
26	Logs Grade X		1
27	Logs Grade Y		1
28	Logs Grade All		1
29	Lumber 2 or Better 2x4		1
30	Lumber 2 or Better 2x6		1
31	Lumber 2 or Better 2x8		1
32	Lumber 2 or Better 2x10		1
33	Lumber 2 or Better All		1
34	LRF 2 or Better All		1
35	Residual Chips		1
36	MAI000	m3/ha/yr	1
37	(unused)
38	MAI125	m3/ha/yr	1
39	MAI175	m3/ha/yr	1
40	(unused)
41	(unused)
42	(unused)
43	(unused)
44	StemCount000	stems/ha	1
45	(unused)
46	StemCount125	stems/ha	1
47	StemCount175	stems/ha	1
48	(unused)
49	(unused)
50	(unused)
51	(unused)
52	VolumeGross	m3/ha	1
53	Volume000	m3/ha	1
54	(unused)
55	(unused)
56	Volume125	m3/ha	1
57	Volume175	m3/ha	1
58	(unused)
59	(unused)
60	(unused)
61	(unused)
62	(unused)
63	(unused)
64	(unused)
65	(unused)
66	(unused)
67	(unused)
68	(unused)
69	(unused)
70	(unused)
71	(unused)
72	(unused)
73	(unused)
74	(unused)
75	(unused)
76	(unused)
77	(unused)
78	(unused)
79	(unused)
80	(unused)
81	Biomass Live Wood		1
82	Biomass Live Bark		1
83	Biomass Live Foliar		1
84	Biomass Live Branch		1
85	Biomass Live Roots		1
86	Biomass Live Above		1
87	Biomass Live Total		1
88	Biomass Dead Wood		1
89	Biomass Dead Bark		1
90	Biomass Dead Foliar		1
91	Biomass Dead Branch		1
92	Biomass Dead Roots		1
93	Biomass Dead Above		1
94	Biomass Dead Total		1
95	Carbon Live Wood		1
96	Carbon Live Bark		1
97	Carbon Live Foliar		1
98	Carbon Live Branch		1
99	Carbon Live Roots		1
100	Carbon Live Above		1
101	Carbon Live Total		1
102	Carbon Dead Wood		1
103	Carbon Dead Bark		1
104	Carbon Dead Foliar		1
105	Carbon Dead Branch		1
106	Carbon Dead Roots		1
107	Carbon Dead Above		1
108	Carbon Dead Total		1
109	HeightTassTop	m	1
110	HeightTassMean	m	1
111	HeightTassPredom	m	1
112	Year (2)	yr	0
113	TotalAge	yr	0
114	TotalAge (2)	yr	0
115	StandAge	yr	0
116	BHAge	yr	0
117	Volume per Tree	m3	3
118	OAFimpact		1
119	(unused)
120	(unused)
121	(unused)
122	(unused)
123	(unused)
124	(unused)
125	Juvenille Volume000	m3/ha	1
126	(unused)
127	Juvenille Volume125	m3/ha	1
128	Juvenille Volume175	m3/ha	1
129	(unused)
130	(unused)
131	(unused)
132	Juvenille Percent000		1
133	(unused)
134	Juvenille Percent125		1
135	Juvenille Percent175		1
136	(unused)
137	(unused)
138	(unused)
139	mean height to crown base	m	1
140	mean crown length (2)	m	1
141	Crown Bulk Density		1
142	Residual Chips (2)		1
143	Residual Sawdust		1
144	Residual Shavings		1
145	Residual Trim		1
146	Residual Bark		1
147	Lumber Graded SS 2x4		1
148	Lumber Graded SS 2x6		1
149	Lumber Graded SS 2x8		1
150	Lumber Graded SS 2x10		1
151	Lumber Graded 1 2x4		1
152	Lumber Graded 1 2x6		1
153	Lumber Graded 1 2x8		1
154	Lumber Graded 1 2x10		1
155	Lumber Graded 2 2x4		1
156	Lumber Graded 2 2x6		1
157	Lumber Graded 2 2x8		1
158	Lumber Graded 2 2x10		1
159	Lumber Graded 3 2x4		1
160	Lumber Graded 3 2x6		1
161	Lumber Graded 3 2x8		1
162	Lumber Graded 3 2x10		1
163	Lumber Graded 4 2x4		1
164	Lumber Graded 4 2x6		1
165	Lumber Graded 4 2x8		1
166	Lumber Graded 4 2x10		1
167	Lumber Degraded SS 2x4		1
168	Lumber Degraded SS 2x6		1
169	Lumber Degraded SS 2x8		1
170	Lumber Degraded SS 2x10		1
171	Lumber Degraded 1 2x4		1
172	Lumber Degraded 1 2x6		1
173	Lumber Degraded 1 2x8		1
174	Lumber Degraded 1 2x10		1
175	Lumber Degraded 2 2x4		1
176	Lumber Degraded 2 2x6		1
177	Lumber Degraded 2 2x8		1
178	Lumber Degraded 2 2x10		1
179	Lumber Degraded 3 2x4		1
180	Lumber Degraded 3 2x6		1
181	Lumber Degraded 3 2x8		1
182	Lumber Degraded 3 2x10		1
183	Lumber Degraded 4 2x4		1
184	Lumber Degraded 4 2x6		1
185	Lumber Degraded 4 2x8		1
186	Lumber Degraded 4 2x10		1
187	Crop250VolUtil125	m3/ha	1
188	Crop250DBHgMean	cm	1
189	(unused)
190	MeanDBHg125 (2)	cm	1
191	MeanDBHg175 (2)	cm	1
192	StemCount125 (2)	stems/ha	1
193	StemCount175 (2)	stems/ha	1
194	BasalArea125 (2)	m2/ha	1
195	BasalArea175 (2)	m2/ha	1
196	Industrial Logs D38L13		1
197	Industrial Logs D38L11		1
198	Industrial Logs D38L8		1
199	Industrial Logs D30L13		1
200	Industrial Logs D30L11		1
201	Industrial Logs D30L8		1
202	Industrial Logs D20L13		1
203	Industrial Logs D20L11		1
204	Industrial Logs D20L8		1
205	Industrial Logs D125L13		1
206	Industrial Logs D125L11		1
207	Industrial Logs D125L8		1
208	Industrial Logs D125L63		1
209	Industrial Logs D125L51		1
210	Industrial Logs D125L5		1
211	Industrial Logs D305		1
212	Industrial Logs D254		1
213	Industrial Logs D203		1
214	Industrial Logs D178		1
215	Industrial Logs D152		1

*GROUPS
TIPSY	0-1,3-4,10-12,14-15,21-36,38-39,44,46-47,52-53,56-57,81-118,125,127-128,132,134-135,139-188,190-215	1
