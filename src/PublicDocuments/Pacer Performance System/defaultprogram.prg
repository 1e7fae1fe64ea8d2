Version 1 programfile
Default program: walk, run, sprint
Walk
0
1.5
0
Walk to warm up
beep.wav
Run
30
3.5
0
Run steady
beep.wav
Sprint
60
6
0
Sprint
beep.wav
Finish
75
0
0
Stop
beep.wav
