#!/usr/bin/env bash
# Makes a sample systemmsg-e.dat, unless one is there, in the current folder, which holds the
# stand-in tools and systemmsg-e.ddf: a text table of 1,100 messages in varied colours, turned into
# systemmsg-e.dat as File > Save > Messages does.
set -e
[ -f systemmsg-e.dat ] && exit 0
{ cut -d' ' -f1 systemmsg-e.ddf | paste -sd'\t'
  awk 'BEGIN { n = split("You have earned $s1 adena.|$c1 has invited you to a party.|The target is out of range.|Not enough MP.|You feel stronger.|Your inventory is full.|$s1 has logged in.", text, "|")
    for (i = 1; i <= 1100; i++)
      printf "%d\t0\t%s (%d)\t%d\t%02X\t%02X\t%02X\tFF\t\t0\t0\t0\t0\t0\t0\t\t0\n", i, text[i % n + 1], i, i % 7, i * 37 % 256, i * 91 % 256, i * 53 % 256 }'
} > dis-dec-systemmsg-e.dat
mono l2asm.exe -d systemmsg-e.ddf dis-dec-systemmsg-e.dat dec-systemmsg-e.dat
mono l2encdec.exe -h 413 dec-systemmsg-e.dat systemmsg-e.dat
rm dis-dec-systemmsg-e.dat dec-systemmsg-e.dat
