/* 測定ユニット TUSBSPT.DLL のスタブ（代用品）：実機のないこのマシンでプログラムを動かすためのもの。
   センサーは環境変数 TUSBSPT_INPUT のテキストファイル（1行に1つの抵抗値 Ω）で、順に返し、最後の次は先頭に戻る。
   sType 0: Pt100 の温度 ℃（IEC 60751）、1: 抵抗値 Ω。戻り値 0 は成功、それ以外はエラー。 */
#include <math.h>
#include <stdint.h>
#include <stdio.h>
#include <stdlib.h>
#include <time.h>

#define MAX_VALUES 4096
static double values[MAX_VALUES];
static int count, next, opened;
static int rate;            /* 内蔵タイマーの間隔(ms)、0は停止中 */
static double due;          /* 次のサンプルの時刻(ms) */
static unsigned serial;     /* サンプル番号 */

static double now_ms(void)
{
    struct timespec ts;
    clock_gettime(CLOCK_MONOTONIC, &ts);
    return ts.tv_sec * 1e3 + ts.tv_nsec / 1e6;
}

static double sample(uint8_t type)
{
    const double A = 3.9083e-3, B = -5.775e-7;
    double r = values[next];
    next = (next + 1) % count;
    if (type == 1)
        return r;
    /* R = 100(1 + A T + B T^2) を T について解く */
    return (-A + sqrt(A * A - 4 * B * (1 - r / 100))) / (2 * B);
}

int16_t Tusbs01pt_Device_Open(int16_t id)
{
    const char *path = getenv("TUSBSPT_INPUT");
    FILE *f = path ? fopen(path, "r") : NULL;
    if (!f)
        return 1;
    for (count = 0; count < MAX_VALUES && fscanf(f, "%lf", &values[count]) == 1; count++)
        ;
    fclose(f);
    next = 0;
    rate = 0;
    opened = count > 0;
    return opened ? 0 : 2;
}

void Tusbs01pt_Device_Close(int16_t id)
{
    opened = 0;
    rate = 0;
}

int16_t Tusbs01pt_Single_Sample(int16_t id, double *data, uint8_t connection, uint8_t type)
{
    if (!opened)
        return 3;
    *data = sample(type);
    return 0;
}

int16_t Tusbs01pt_Start_Sample(int16_t id, int16_t sample_rate)
{
    if (!opened || sample_rate <= 0)
        return 3;
    rate = sample_rate;
    due = now_ms() + rate;
    serial = 0;
    return 0;
}

int16_t Tusbs01pt_Get_Datas(int16_t id, double *data, uint8_t *ser_num, uint8_t *size,
                            uint8_t connection, uint8_t type)
{
    double now = now_ms();
    int n = 0;
    if (!opened || rate == 0)
        return 3;
    for (; n < *size && due <= now; n++, due += rate) {
        data[n] = sample(type);
        ser_num[n] = (uint8_t)(serial++ % 256);
    }
    *size = (uint8_t)n;
    return 0;
}
