#!/usr/bin/env bash
# Starts the stand-in database server: Debian's MariaDB, in place of SQL Server, after installing
# what TCArchive needs here and lacks (Mono, Xvfb, MariaDB). It also creates the database master,
# which SQL Server always has and where Create Database starts.
set -e
missing=
for tool in mono xvfb-run xauth mariadbd; do command -v $tool >/dev/null || missing=yes; done
if [ -n "$missing" ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb xauth mariadb-server
fi
service mariadb start >/dev/null
mariadb -e "CREATE DATABASE IF NOT EXISTS master"
